' Stand-in for the suite's shared library clsCommDB: the settings file INI\初期設定.xml, the
' database connection, the server date, the message file INI\MESSAGE.csv, the error log, and the
' file dialog and writer that the CSV and PDF output use.
Imports System.Text
Imports System.Xml.Serialization
Imports System.Data.OracleClient

Namespace clsCommDB

    Public Class mclsCommDB
        Public mstrPATH As String = ""
        Public mcnnMate As New OracleConnection
        Public Xml初期設定 As XmlData

        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mintPrintSEQ_999 As Integer

        Public mstrMsg_1 As String = ""
        Public mstrMsg_2 As String = ""

        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer

        Private Shared ReadOnly mencShift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        Private Shared ReadOnly mserializer As New XmlSerializer(GetType(XmlData))

        ''' <summary>初期設定ファイルの項目 (XmlSerializer が項目名を要素名にする)</summary>
        Public Structure XmlData
            Dim Xml会社 As String
            Dim Xml店舗 As String
            Dim Xml名称 As String
            Dim Xml端末 As String
            Dim Xml端末名称 As String
            Dim Xml担当者 As String
            Dim Xml複数起動 As String
            Dim Xmlオラクル As String
            Dim XmlCSV_READ_PATH As String
            Dim XmlCSV_READ_PATHLast As String
            Dim XmlCSV_READ_Last As String
            Dim XmlCSV_WRITE_PATH As String
            Dim XmlCSV_WRITE_PATHLast As String
            Dim XmlCSV_WRITE_Last As String
            Dim XmlEXCEL_PATH As String
            Dim XmlPDF_PATH As String
            Dim XmlLOG_PATH As String
            Dim XmlLOG As String
            Dim Xml端末Level As String
            Dim Xml担当Level As String
            Dim XmlメンテMode As String
            Dim Xml実行チェック As String
            Dim XmlSuperPassWord As String
            Dim XmlPrintNo As String
            Dim Xml検索 As String
            Dim Xml処理店舗 As String
            Dim Xmlプリンター As String
            Dim Xml週開始曜日 As String
        End Structure

        Private Function fnc設定File() As String
            Return Path.Combine(mstrPATH, "INI", "初期設定.xml")
        End Function

        '共通開始 : 初期設定ファイルの読込
        Public Function pfc共通開始(ByVal objPara As Object) As Boolean
            Try
                Using objReadStream As New StreamReader(fnc設定File(), mencShift_JIS)
                    Xml初期設定 = CType(mserializer.Deserialize(objReadStream), XmlData)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '共通終了 : 初期設定ファイルへの書戻し
        Public Sub psb共通終了()
            Using objWriteStream As New StreamWriter(fnc設定File(), False, mencShift_JIS)
                mserializer.Serialize(objWriteStream, Xml初期設定)
            End Using
        End Sub

        'DB接続
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                psbログ出力ERR(",pfcDBOpen", ex.Message, ex)
                Return False
            End Try
        End Function

        'サーバー日付・時刻 (yyyymmdd, hhmmss)
        Public Sub pfcGetSysdate()
            Dim cmd As New OracleCommand("SELECT TO_CHAR(SYSDATE,'YYYYMMDD'), TO_CHAR(SYSDATE,'HH24MISS') FROM DUAL", mcnnMate)
            Using rdr = cmd.ExecuteReader()
                rdr.Read()
                mintSYSDATE = CInt(rdr.GetString(0))
                mintSYSDATE_Time = CInt(rdr.GetString(1))
            End Using
        End Sub

        'メッセージ取得 : MESSAGE.csv の (no1,no2) 行
        Public Function FncGET_MSG(ByVal intNo1 As Integer, ByVal intNo2 As Integer) As Boolean
            Dim strFile As String = Path.Combine(mstrPATH, "INI", "MESSAGE.csv")
            mstrMsg_1 = ""
            mstrMsg_2 = ""
            If Not File.Exists(strFile) Then Return False
            For Each strLine As String In File.ReadAllLines(strFile, Encoding.UTF8)
                Dim strData() As String = strLine.Split(","c)
                If strData.Length >= 3 AndAlso IsNumeric(strData(0)) AndAlso IsNumeric(strData(1)) AndAlso
                   CInt(strData(0)) = intNo1 AndAlso CInt(strData(1)) = intNo2 Then
                    mstrMsg_1 = strData(2)
                    If strData.Length >= 4 Then mstrMsg_2 = strData(3)
                    Return True
                End If
            Next
            Return False
        End Function

        'エラーログ出力
        Public Sub psbログ出力ERR(ByVal strPGM As String, ByVal strText As String, ByVal objErr As Object)
            Try
                Dim strDir As String = If(String.IsNullOrEmpty(Xml初期設定.XmlLOG_PATH), Path.Combine(mstrPATH, "LOG"), Xml初期設定.XmlLOG_PATH)
                Dim strName As String = If(String.IsNullOrEmpty(Xml初期設定.XmlLOG), "ERROR.log", Xml初期設定.XmlLOG)
                Directory.CreateDirectory(strDir)
                File.AppendAllText(Path.Combine(strDir, strName),
                                   Format(Now, "yyyy/MM/dd HH:mm:ss") & strPGM & "," & strText & "," & If(objErr Is Nothing, "", objErr.ToString) & vbCrLf,
                                   mencShift_JIS)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' 書出しファイルの選択。mintCSV_Write_Status: 0 選択, 1 作成不可, 2 既存, 9 取消。
        ''' </summary>
        Public Sub pfcCSV_Write_Main()
            mstrCSV_Write_File_Name = ""
            mintCSV_Write_Status = 9
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                dlg.OverwritePrompt = False
                If Directory.Exists(mstrCSV_Write_Path) Then dlg.InitialDirectory = mstrCSV_Write_Path
                If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                mstrCSV_Write_File_Name = dlg.FileName
            End Using
            If Not mstrCSV_Write_File_Name.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                mstrCSV_Write_File_Name = mstrCSV_Write_File_Name & mstrCSV_Write_Filter_Chk.ToLower
            End If
            mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
            If File.Exists(mstrCSV_Write_File_Name) Then
                mintCSV_Write_Status = 2
                Exit Sub
            End If
            Try
                File.Create(mstrCSV_Write_File_Name).Close()
                File.Delete(mstrCSV_Write_File_Name)
                mintCSV_Write_Status = 0
            Catch ex As Exception
                mintCSV_Write_Status = 1
            End Try
        End Sub

        '書出し : blnAppend False で新規
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
            Try
                Using objWriter As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, mencShift_JIS)
                    objWriter.Write(strText & vbCrLf)
                End Using
                Return True
            Catch ex As Exception
                psbログ出力ERR("," & strPGMID, mstrCSV_Write_File_Name, ex)
                Return False
            End Try
        End Function
    End Class

End Namespace
