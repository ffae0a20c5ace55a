' Stand-ins for the suite's screen panels: the header panel (title, system name, version, store,
' terminal, operator, printer) and the function-key panel (24 keys in two rows, message line and
' progress bar) that every screen of the suite shows, and the suite's numeric entry box NnsTextBox
' (a TextBox with the bounds the range form checks).
Namespace cntHaedPanel
    Public Class cntHeadPanel
        Inherits UserControl
        Public mcntHP_NAME(11) As String
        Private mlblTitle As New Label
        Private mlblInfo As New Label
        Private mlblPrinter As New Label

        Public Sub New()
            Me.BackColor = Color.FromArgb(0, 0, 128)
            mlblTitle.SetBounds(0, 10, 1014, 44)
            mlblTitle.Font = New Font("IPAGothic", 20.0!, FontStyle.Bold)
            mlblTitle.TextAlign = ContentAlignment.MiddleCenter
            mlblInfo.SetBounds(8, 62, 1000, 20)
            mlblPrinter.SetBounds(8, 82, 1000, 18)
            For Each lbl As Label In New Label() {mlblTitle, mlblInfo, mlblPrinter}
                lbl.ForeColor = Color.White
                Me.Controls.Add(lbl)
            Next
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            If mlblTitle Is Nothing Then Exit Sub
            mlblTitle.Width = Me.Width
            mlblInfo.Width = Me.Width - 16
            mlblPrinter.Width = Me.Width - 16
        End Sub

        Public Sub mcntHP_Init()
            ReDim mcntHP_NAME(11)
        End Sub

        '表示 : 0 タイトル, 1 システム名称, 2 バージョン, 3-8 店舗・端末・担当者, 11 プリンター
        Public Sub mcntHP_Disp()
            mlblTitle.Text = mcntHP_NAME(0)
            mlblInfo.Text = mcntHP_NAME(1) & "  " & mcntHP_NAME(2) & "    " & mcntHP_NAME(3) & mcntHP_NAME(4) & "  " &
                            mcntHP_NAME(5) & mcntHP_NAME(6) & "  " & mcntHP_NAME(7) & mcntHP_NAME(8)
            mlblPrinter.Text = If(String.IsNullOrEmpty(mcntHP_NAME(11)), "", "プリンター:" & mcntHP_NAME(11))
        End Sub
    End Class
End Namespace

Namespace cntFkeyPanel
    Public Class cntFkeyPanel
        Inherits UserControl
        Public Event cntFkey_Down(ByVal e As Integer)

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer          '(0) 最大, (1) 現在
        Private mbtnKey(24) As Button
        Public mlblMsg As New Label
        Private mpbr As New ProgressBar

        Public Sub New()
            Me.BackColor = Color.FromArgb(224, 224, 224)
            mlblMsg.SetBounds(4, 2, 760, 24)
            mlblMsg.BorderStyle = BorderStyle.Fixed3D
            mlblMsg.ForeColor = Color.Blue
            mpbr.SetBounds(770, 2, 240, 24)
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mpbr)
            For intKey As Integer = 1 To 24
                Dim btn As New Button
                btn.SetBounds(4 + ((intKey - 1) Mod 12) * 84, If(intKey <= 12, 30, 64), 82, 32)
                btn.Tag = intKey
                btn.TabStop = False
                AddHandler btn.Click, Sub(sender As Object, ev As EventArgs) cntFkey_Down_Chk(CInt(CType(sender, Button).Tag))
                mbtnKey(intKey) = btn
                Me.Controls.Add(btn)
            Next
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            ReDim mcntFPintF_FUNC(24)
            ReDim mcntFPstrL_NAME(24)
            ReDim mcntFPstrB_NAME(24)
            ReDim mcntFPcolBColor(24)
            ReDim mcntFPcolFColor(24)
            mcntFPstrMsg = ""
            ReDim mcntFPintPbar(1)
        End Sub

        ''' <summary>表示 : 1 キー, 5 メッセージ, 6 進捗バー</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    For intKey As Integer = 1 To 24
                        With mbtnKey(intKey)
                            .Text = mcntFPstrL_NAME(intKey) & vbCrLf & mcntFPstrB_NAME(intKey)
                            .Visible = Not String.IsNullOrEmpty(mcntFPstrB_NAME(intKey))
                            .Enabled = mcntFPintF_FUNC(intKey)
                            .BackColor = If(mcntFPcolBColor(intKey).IsEmpty, SystemColors.Control, mcntFPcolBColor(intKey))
                            .ForeColor = If(mcntFPcolFColor(intKey).IsEmpty, SystemColors.ControlText, mcntFPcolFColor(intKey))
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpbr.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    mpbr.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mpbr.Maximum))
            End Select
            Me.Refresh()
        End Sub

        Public Sub cntsubFP_Focus(ByVal intKey As Integer)
            If intKey >= 1 AndAlso intKey <= 24 Then mbtnKey(intKey).Focus()
        End Sub

        '押されたキーが有効なら cntFkey_Down
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey >= 1 AndAlso intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then
                RaiseEvent cntFkey_Down(intKey)
            End If
        End Sub
    End Class
End Namespace

Namespace NnsTextBox
    ''' <summary>数値の上下限を持つ入力欄</summary>
    Public Class NnsTextBox
        Inherits TextBox
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
    End Class
End Namespace
