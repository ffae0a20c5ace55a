' A plain stand-in for the third-party report engine DataDynamics.ActiveReports, written for SK5015: the sections of a report.
Namespace DataDynamics.ActiveReports

    ''' <summary>セクションの基底。Format は描画の直前に起きる。</summary>
    Public MustInherit Class Section
        Public Property Name As String = ""
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property BackColor As Color = Color.Empty
        ''' <summary>グループヘッダーで True のとき、各頁の先頭に繰り返す。</summary>
        Public Property RepeatOnPage As Boolean
        Public ReadOnly Property Controls As New ControlCollection

        Public Event Format As EventHandler

        ''' <summary>
        ''' Format fires only when subFormat is called, whereas in ActiveReports the engine itself
        ''' raises it for each section just before that section is rendered.
        ''' </summary>
        Friend Sub subFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class GroupHeader
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
        '目次: このビューアーには目次がないので何もしない
        Public Sub AddBookmark(ByVal text As String)
        End Sub
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class ReportFooter
        Inherits Section
    End Class

    ''' <summary>コントロール一覧（レイアウトの並び順＝添字）。</summary>
    Public Class ControlCollection
        Inherits System.Collections.ObjectModel.Collection(Of ReportControl)
    End Class

    ''' <summary>セクション一覧（名前でも添字でも引ける）。</summary>
    Public Class SectionCollection
        Inherits System.Collections.ObjectModel.Collection(Of Section)
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Section
            Get
                For Each s As Section In Me
                    If String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase) Then Return s
                Next
                Throw New ArgumentException("セクションがありません: " & name)
            End Get
        End Property
    End Class

End Namespace
