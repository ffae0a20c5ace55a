Imports System.Threading
Imports MySqlConnector

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs SK5015 as its start does (ModSK5015_Main.Main on an STA thread) and drives its forms from
''' the test thread: actions go to the UI thread with Invoke, or BeginInvoke when they open a modal
''' dialog. The settings and message files are put beside the host executable, where the program
''' looks for them (Application.StartupPath).
''' </summary>
Public NotInheritable Class ProgramDriver
    Implements IDisposable

    Public Const Timeout As Integer = 30000
    Public Shared ReadOnly IniDir As String = Path.Combine(Application.StartupPath, "INI")
    Private mThread As Thread
    Public Failure As Exception

    ''' <summary>Fresh settings and messages; the screen definition is written anew unless one is given.</summary>
    Public Shared Sub PrepareIni(Optional strDefinition As String = Nothing)
        Directory.CreateDirectory(IniDir)
        For Each strFile In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI"))
            File.Copy(strFile, Path.Combine(IniDir, Path.GetFileName(strFile)), True)
        Next
        Dim strDef = Path.Combine(IniDir, "SK5015_店日別売上表.xml")
        If strDefinition Is Nothing Then
            File.Delete(strDef)
        Else
            File.WriteAllText(strDef, strDefinition, Text.Encoding.GetEncoding("Shift_JIS"))
        End If
    End Sub

    ''' <summary>The screen definition that the program writes with its defaults at its first start.</summary>
    Public Shared Function DefaultDefinition() As String
        PrepareIni()
        Using prg As New ProgramDriver
            prg.Start()
            Dim frm = prg.WaitFor(Of Frmプリント範囲.mFrmプリント範囲)()
            prg.Post(frm, Sub() frm.CntFP.cntFkey_Down_Chk(1))
            prg.Ended()
        End Using
        Return ReadIni("SK5015_店日別売上表.xml")
    End Function

    Public Shared Function ReadIni(strName As String) As String
        Return File.ReadAllText(Path.Combine(IniDir, strName), Text.Encoding.GetEncoding("Shift_JIS"))
    End Function

    Public Sub Start()
        mThread = New Thread(Sub()
                                 Try
                                     SK5015.ModSK5015_Main.Main()
                                 Catch ex As Exception
                                     Failure = ex
                                 End Try
                             End Sub)
        mThread.SetApartmentState(ApartmentState.STA)
        mThread.IsBackground = True
        mThread.Start()
    End Sub

    Private Shared Function OpenForms() As List(Of Form)
        For intTry = 1 To 5
            Try
                Return Application.OpenForms.Cast(Of Form)().ToList()
            Catch ex As InvalidOperationException
                Thread.Sleep(20)
            End Try
        Next
        Return New List(Of Form)
    End Function

    ''' <summary>The topmost visible form that fits, once it is shown.</summary>
    Public Function WaitFor(Of T As Form)(Optional fncWhere As Func(Of T, Boolean) = Nothing) As T
        Dim dtEnd = Now.AddMilliseconds(Timeout)
        Do
            If Failure IsNot Nothing Then Throw New Exception("the program failed", Failure)
            Dim frm = OpenForms().OfType(Of T)().LastOrDefault(Function(f) f.Visible AndAlso f.IsHandleCreated AndAlso (fncWhere Is Nothing OrElse fncWhere(f)))
            If frm IsNot Nothing Then
                Thread.Sleep(150)
                Return frm
            End If
            Thread.Sleep(50)
        Loop While Now < dtEnd
        Throw New TimeoutException("no " & GetType(T).Name & " shown; open: " & String.Join(", ", OpenForms().Select(Function(f) f.GetType().Name & If(f.Visible, "", "(hidden)"))))
    End Function

    ''' <summary>A form of the given type name (for the runtime's own dialogs, such as the message box).</summary>
    Public Function WaitForNamed(strTypeName As String) As Form
        Dim dtEnd = Now.AddMilliseconds(Timeout)
        Do
            Dim frm = OpenForms().LastOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = strTypeName)
            If frm IsNot Nothing Then
                Thread.Sleep(150)
                Return frm
            End If
            Thread.Sleep(50)
        Loop While Now < dtEnd
        Throw New TimeoutException("no " & strTypeName & " shown")
    End Function

    Public Sub Run(ctl As Control, act As Action)
        ctl.Invoke(act)
    End Sub

    Public Function Read(Of T)(ctl As Control, fnc As Func(Of T)) As T
        Return CType(ctl.Invoke(fnc), T)
    End Function

    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(strName As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XSetInputFocus(dpy As IntPtr, wnd As IntPtr, intRevert As Integer, lngTime As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XKeysymToKeycode(dpy As IntPtr, lngKeysym As IntPtr) As Byte
    End Function
    <Runtime.InteropServices.DllImport("libXtst.so.6")>
    Private Shared Function XTestFakeKeyEvent(dpy As IntPtr, intKeycode As Integer, intPress As Integer, lngDelay As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XFlush(dpy As IntPtr) As Integer
    End Function
    Private Shared mDisplay As IntPtr

    ''' <summary>Xlib is called on the program's thread, never beside it; the connection is the test's own.</summary>
    Private Sub XCall(frm As Form, act As Action)
        Run(frm, Sub()
                     If mDisplay = IntPtr.Zero Then mDisplay = XOpenDisplay(IntPtr.Zero)
                     act()
                     XFlush(mDisplay)
                 End Sub)
    End Sub

    ''' <summary>
    ''' Gives the form the X keyboard focus and waits until it is the active form. With no window
    ''' manager the focus then stays on it while dialogs are shown, as a window manager may leave it.
    ''' </summary>
    Public Sub HoldFocus(frm As Form)
        XCall(frm, Sub() XSetInputFocus(mDisplay, frm.Handle, 2, IntPtr.Zero))
        Until(frm, Function() Form.ActiveForm Is frm)
    End Sub

    ''' <summary>Waits until the condition, read on the form's thread, holds.</summary>
    Public Sub Until(frm As Form, fnc As Func(Of Boolean))
        Dim dtEnd = Now.AddMilliseconds(Timeout)
        Do Until Read(frm, fnc)
            If Now > dtEnd Then Throw New TimeoutException("waited in vain on " & frm.Name)
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Presses keys (X keysyms) on the X server, as a user does: they go where the program has its focus.</summary>
    Public Sub PressKeys(frm As Form, ParamArray intKeysyms() As Integer)
        XCall(frm, Sub()
                       For Each intKeysym In intKeysyms
                           Dim intCode = XKeysymToKeycode(mDisplay, New IntPtr(intKeysym))
                           XTestFakeKeyEvent(mDisplay, intCode, 1, IntPtr.Zero)
                           XTestFakeKeyEvent(mDisplay, intCode, 0, IntPtr.Zero)
                       Next
                   End Sub)
    End Sub

    ''' <summary>For an action that opens a modal dialog: it returns at once.</summary>
    Public Sub Post(ctl As Control, act As Action)
        ctl.BeginInvoke(act)
        Thread.Sleep(100)
    End Sub

    ''' <summary>Answers the message box that is shown with the button whose text fits; returns its caption.</summary>
    Public Function AnswerMessage(strButton As String) As String
        Dim frm = WaitForNamed("MessageBoxForm")
        Return Read(frm, Function()
                             AllControls(frm).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = strButton).PerformClick()
                             Return frm.Text
                         End Function)
    End Function

    Public Shared Function AllControls(ctl As Control) As IEnumerable(Of Control)
        Return ctl.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>True once the program's thread has ended or it has no form left open.</summary>
    Public Function Ended(Optional intMs As Integer = Timeout) As Boolean
        Dim dtEnd = Now.AddMilliseconds(intMs)
        Do
            If Not mThread.IsAlive OrElse Not OpenForms().Any() Then Return True
            Thread.Sleep(100)
        Loop While Now < dtEnd
        Return False
    End Function

    ''' <summary>Closes the topmost form until the program has ended, so the next test starts clean.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim dtEnd = Now.AddMilliseconds(Timeout)
        Do While mThread IsNot Nothing AndAlso mThread.IsAlive AndAlso Now < dtEnd
            Dim frm = OpenForms().LastOrDefault(Function(f) f.Visible)
            Try
                If frm IsNot Nothing Then frm.BeginInvoke(New Action(Sub() frm.Close()))
            Catch ex As Exception
            End Try
            mThread.Join(500)
        Loop
    End Sub

    '---------------------------------------------------------------------
    'Database: the schema of sql/schema.sql, reset and seeded by the tests
    '---------------------------------------------------------------------
    Public Const ConnectionString As String = "Server=localhost;Database=sk5015;User ID=sk5015;Password=sk5015"

    Public Shared Sub Sql(strSql As String, ParamArray objValues() As Object)
        Using cnn As New MySqlConnection(ConnectionString)
            cnn.Open()
            Using cmd As New MySqlCommand(strSql, cnn)
                For intI = 0 To objValues.Length - 1
                    cmd.Parameters.AddWithValue("@p" & intI, objValues(intI))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Shared Sub ClearData()
        For Each strTable In {"URTZM", "URTZT", "YOSAN", "TENPO", "BUMON", "SIIRE", "MAKER", "KISETU"}
            Sql("DELETE FROM " & strTable)
        Next
    End Sub
End Class
