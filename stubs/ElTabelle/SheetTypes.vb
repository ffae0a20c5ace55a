' A small stand-in for the third-party multi-row grid GrapeCity.Win.ElTabelle, written for SK5015: the small types.
Option Strict Off
Option Explicit On

Namespace GrapeCity.Win.BaseGrid

    ''' <summary>One cell of the sheet, as sheet(record, key) hands it out.</summary>
    Public Class Cell
        Private ReadOnly mcel As DataGridViewCell
        Private ReadOnly mstrFormat As String

        Friend Sub New(ByVal cel As DataGridViewCell, ByVal strFormat As String)
            mcel = cel
            mstrFormat = strFormat
        End Sub

        ''' <summary>The cell's value; an empty cell reads as Nothing. Cells with a number format hold Decimal.</summary>
        Public Property Value As Object
            Get
                If mcel.Value Is DBNull.Value Then Return Nothing
                Return mcel.Value
            End Get
            Set(ByVal value As Object)
                If value Is DBNull.Value Then value = Nothing
                If mstrFormat <> "" AndAlso value IsNot Nothing AndAlso IsNumeric(value) Then value = CDec(value)
                mcel.Value = value
            End Set
        End Property
    End Class

End Namespace

Namespace GrapeCity.Win.ElTabelle

    ''' <summary>A place in the sheet: record, column, and row inside the record.</summary>
    Public Class MPosition
        Public ReadOnly Property MRow As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property Row As Integer

        Public Sub New(ByVal mRow As Integer, ByVal column As Integer, ByVal row As Integer)
            Me.MRow = mRow
            Me.Column = column
            Me.Row = row
        End Sub
    End Class

    'キー操作
    Public Enum MKeyAction
        NextCell        '次の入力できるセルへ
    End Enum

    '編集の始め方
    Public Enum EditType
        Standard        'キー入力か F2 で編集
        OneClick        'セルに入ると編集
    End Enum

    '列幅の変更
    Public Enum DirectionMode
        None            '変更できない
        Horizontal      '幅を変えられる
    End Enum

    Public Class MLeaveCellEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Keys that run key actions instead of the grid's own handling.</summary>
    Public Class ShortcutCollection
        Friend ReadOnly mdic As New Dictionary(Of Keys, MKeyAction())

        Public Sub Add(ByVal key As Keys, ByVal actions() As MKeyAction)
            mdic(key) = actions
        End Sub
    End Class

    ''' <summary>Records of the sheet, by index.</summary>
    Public Class MRowCollection
        Private ReadOnly msht As MultiRowSheet

        Friend Sub New(ByVal sht As MultiRowSheet)
            msht = sht
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As MRow
            Get
                Return New MRow(msht, index)
            End Get
        End Property
    End Class

    Public Class MRow
        Private ReadOnly msht As MultiRowSheet
        Private ReadOnly mintIndex As Integer

        Friend Sub New(ByVal sht As MultiRowSheet, ByVal intIndex As Integer)
            msht = sht
            mintIndex = intIndex
        End Sub

        ''' <summary>Sets the height of one row of this record; 0 hides it.</summary>
        Public Sub SetRowHeight(ByVal row As Integer, ByVal height As Integer)
            msht.subRowHeight(mintIndex, row, height)
        End Sub
    End Class

    Public Class ColumnHeaderSettings
        Private ReadOnly mgrd As DataGridView

        Friend Sub New(ByVal grd As DataGridView)
            mgrd = grd
        End Sub

        Public Property AllowResize As DirectionMode
            Get
                Return If(mgrd.AllowUserToResizeColumns, DirectionMode.Horizontal, DirectionMode.None)
            End Get
            Set(ByVal value As DirectionMode)
                mgrd.AllowUserToResizeColumns = (value = DirectionMode.Horizontal)
            End Set
        End Property
    End Class

    ''' <summary>Kept for the designer; this stand-in draws no header records.</summary>
    Public Class RowHeaderSettings
        Public Property MaxMHeaders As Integer
    End Class

    ''' <summary>Kept for the designer; this stand-in draws no footer records.</summary>
    Public Class RowFooterSettings
        Public Property MaxMFooters As Integer
    End Class

End Namespace
