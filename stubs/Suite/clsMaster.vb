' Stand-in for the suite's master classes (system, name, store … masters): each is handed the
' shared connection and clsCommDB; the system master reads SYSTM and the name master SNAME; and the
' master search form FrmMs_Get, which is only handed the connection.
Imports System.Data.OracleClient

Namespace clsMaster
    ''' <summary>各マスタ共通 : 接続と共通クラス</summary>
    Public Class mclsMaster
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsSYSTM
    Public Class mclsSYSTM
        Inherits clsMaster.mclsMaster

        Public Structure SYSTM
            Dim mintKAISYA As Integer
            Dim mintHAJIME As Integer       '期首月
            Dim mintSIME As Integer         '締日 (0 = 月末)
        End Structure
        Public mudtSYSTM(0) As SYSTM

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        '会社 mudtSYSTM(0).mintKAISYA のシステムマスタを読む
        Public Function fncシステム_get() As Boolean
            Dim cmd As New OracleCommand("SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = :KAISYA", mcnnMate)
            cmd.Parameters.AddWithValue(":KAISYA", mudtSYSTM(0).mintKAISYA)
            Using rdr = cmd.ExecuteReader()
                If Not rdr.Read() Then Return False
                mudtSYSTM(0).mintHAJIME = CInt(rdr("HAJIME"))
                mudtSYSTM(0).mintSIME = CInt(rdr("SIME"))
            End Using
            Return True
        End Function
    End Class
End Namespace

Namespace clsSNAME
    Public Class mclsSNAME
        Inherits clsMaster.mclsMaster
        Public mintKaisya As Integer

        '名称マスタ (MAIN, SUB, NM) を表へ
        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            Dim cmd As New OracleCommand("SELECT MAIN, SUB, NM FROM SNAME WHERE KAISYA = :KAISYA ORDER BY MAIN, SUB", mcnnMate)
            cmd.Parameters.AddWithValue(":KAISYA", mintKaisya)
            Using rdr = cmd.ExecuteReader()
                dtb.Load(rdr, LoadOption.OverwriteChanges)
            End Using
            Return True
        End Function
    End Class
End Namespace

Namespace FrmMs_Get
    ''' <summary>マスタ検索画面 : 接続を受け取る</summary>
    Public Class mFrmMs_Get
        Inherits Form
        Public mcnnMate As OracleConnection
    End Class
End Namespace
