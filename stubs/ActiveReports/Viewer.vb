' A plain stand-in for the third-party report engine DataDynamics.ActiveReports, written for SK5015: the preview control.
Namespace DataDynamics.ActiveReports

    ''' <summary>Document の頁を縦に並べて見せる（スクロールできるパネル）。</summary>
    Public Class Viewer
        Inherits UserControl

        Private WithEvents mpnl As New Panel
        Private mDoc As Document
        ''' <summary>
        ''' Pages are always shown at this fixed scale, with no zoom, toolbar or table of contents.
        ''' The ActiveReports viewer offers all of these.
        ''' </summary>
        Private Const C_DPI As Single = 96

        Public Sub New()
            mpnl.Dock = DockStyle.Fill
            mpnl.AutoScroll = True
            mpnl.BackColor = Color.DimGray
            Me.Controls.Add(mpnl)
        End Sub

        ''' <summary>見せる文書。入れると頁を描き直す。</summary>
        Public Property Document As Document
            Get
                Return mDoc
            End Get
            Set(ByVal value As Document)
                mDoc = value
                subRefresh()
            End Set
        End Property

        Private Sub subRefresh()
            mpnl.SuspendLayout()
            Dim arr(mpnl.Controls.Count - 1) As Control
            mpnl.Controls.CopyTo(arr, 0)
            For Each c As Control In arr
                Dim pic As PictureBox = TryCast(c, PictureBox)
                If pic IsNot Nothing AndAlso pic.Image IsNot Nothing Then pic.Image.Dispose()
                c.Dispose()
            Next
            mpnl.Controls.Clear()
            If mDoc IsNot Nothing Then
                Dim intY As Integer = 10
                For Each pg As Page In mDoc.Pages
                    Dim pic As New PictureBox
                    pic.Image = pg.ToBitmap(C_DPI)
                    pic.SizeMode = PictureBoxSizeMode.AutoSize
                    pic.BorderStyle = BorderStyle.FixedSingle
                    pic.Location = New Point(10, intY)
                    mpnl.Controls.Add(pic)
                    intY += pic.Height + 10
                Next
            End If
            mpnl.ResumeLayout()
        End Sub
    End Class

End Namespace
