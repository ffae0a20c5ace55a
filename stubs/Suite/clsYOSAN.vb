' Stand-in for the suite's budget class clsYOSAN: checks and replaces one row of the budget
' table YOSAN, keyed by company, store, kind, date, code and season.
Imports System.Data.OracleClient

Namespace clsYOSAN
    Public Class mclsYOSAN
        Inherits clsMaster.mclsMaster

        Public Structure YOSAN
            Dim mlngCD As Long
            Dim mdecURIAGE As Decimal
            Dim mdecSIIRE As Decimal
            Dim mdecARARI As Decimal
            Dim mdecZAIKO As Decimal
            Dim mdecARITU As Decimal
            Dim mdecURIAGE1 As Decimal
            Dim mdecSIIRE1 As Decimal
            Dim mdecARARI1 As Decimal
            Dim mdecZAIKO1 As Decimal
            Dim mdecARITU1 As Decimal
            Dim mintTNMTNO As Integer
            Dim mstrPGMID As String
        End Structure
        Public mudtYOSAN(0) As YOSAN

        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mintKUBN As Integer
        Public mintYMD As Integer
        Public mintKISETU As Integer
        Public mlngTANTO As Long
        Public mintYYYYMM As Integer

        Private Const C_KEY As String = " WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND KUBN = :KUBN AND YMD = :YMD AND CD = :CD AND KISETU = :KISETU"

        Private Sub subKey(ByVal cmd As OracleCommand)
            With cmd.Parameters
                .AddWithValue(":KAISYA", mintKAISYA)
                .AddWithValue(":TENPO", mintTENPO)
                .AddWithValue(":KUBN", mintKUBN)
                .AddWithValue(":YMD", mintYMD)
                .AddWithValue(":CD", mudtYOSAN(0).mlngCD)
                .AddWithValue(":KISETU", mintKISETU)
            End With
        End Sub

        'キーの行が有るか
        Public Function fnc予算Mate2_Check_Sub() As Boolean
            Dim cmd As New OracleCommand("SELECT COUNT(*) FROM YOSAN" & C_KEY, mcnnMate)
            subKey(cmd)
            Return CInt(cmd.ExecuteScalar()) > 0
        End Function

        ''' <summary>キーの行を今の値で置き換える (削除と追加を一つのトランザクションで)</summary>
        Public Function fnc予算Mate2CreateTransa(ByVal intMode As Integer, ByRef strErr As String) As Boolean
            Dim trn As OracleTransaction = mcnnMate.BeginTransaction()
            Try
                Dim cmdDel As New OracleCommand("DELETE FROM YOSAN" & C_KEY, mcnnMate, trn)
                subKey(cmdDel)
                cmdDel.ExecuteNonQuery()

                Dim cmdIns As New OracleCommand("INSERT INTO YOSAN (KAISYA, TENPO, KUBN, YMD, CD, KISETU, URIAGE, SIIRE, ARARI, ZAIKO, ARITU," &
                    " URIAGE1, SIIRE1, ARARI1, ZAIKO1, ARITU1, TNMTNO, PGMID, TANTO, YYYYMM) VALUES (:KAISYA, :TENPO, :KUBN, :YMD, :CD, :KISETU," &
                    " :URIAGE, :SIIRE, :ARARI, :ZAIKO, :ARITU, :URIAGE1, :SIIRE1, :ARARI1, :ZAIKO1, :ARITU1, :TNMTNO, :PGMID, :TANTO, :YYYYMM)", mcnnMate, trn)
                subKey(cmdIns)
                With mudtYOSAN(0)
                    cmdIns.Parameters.AddWithValue(":URIAGE", .mdecURIAGE)
                    cmdIns.Parameters.AddWithValue(":SIIRE", .mdecSIIRE)
                    cmdIns.Parameters.AddWithValue(":ARARI", .mdecARARI)
                    cmdIns.Parameters.AddWithValue(":ZAIKO", .mdecZAIKO)
                    cmdIns.Parameters.AddWithValue(":ARITU", .mdecARITU)
                    cmdIns.Parameters.AddWithValue(":URIAGE1", .mdecURIAGE1)
                    cmdIns.Parameters.AddWithValue(":SIIRE1", .mdecSIIRE1)
                    cmdIns.Parameters.AddWithValue(":ARARI1", .mdecARARI1)
                    cmdIns.Parameters.AddWithValue(":ZAIKO1", .mdecZAIKO1)
                    cmdIns.Parameters.AddWithValue(":ARITU1", .mdecARITU1)
                    cmdIns.Parameters.AddWithValue(":TNMTNO", .mintTNMTNO)
                    cmdIns.Parameters.AddWithValue(":PGMID", .mstrPGMID)
                End With
                cmdIns.Parameters.AddWithValue(":TANTO", mlngTANTO)
                cmdIns.Parameters.AddWithValue(":YYYYMM", mintYYYYMM)
                cmdIns.ExecuteNonQuery()
                trn.Commit()
                Return True
            Catch ex As Exception
                trn.Rollback()
                strErr = ex.Message
                If mobjcommDB IsNot Nothing Then mobjcommDB.psbログ出力ERR(",fnc予算Mate2CreateTransa", ex.Message, ex)
                Return False
            End Try
        End Function
    End Class
End Namespace
