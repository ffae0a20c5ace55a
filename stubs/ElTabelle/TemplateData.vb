' A small stand-in for the third-party multi-row grid GrapeCity.Win.ElTabelle, written for SK5015: the template.
Option Strict Off
Option Explicit On

Namespace GrapeCity.Win.ElTabelle

    ''' <summary>
    ''' The layout of one record: which cell (key) sits in which column and row, its caption, width,
    ''' number format and whether it can be typed in. Read from the resx text through the converter.
    ''' </summary>
    <TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData
        Friend ReadOnly mlstCells As New List(Of CellTemplate)

        '1レコードの行数
        Friend ReadOnly Property RowCount As Integer
            Get
                Dim intMax As Integer = 0
                For Each def In mlstCells
                    intMax = Math.Max(intMax, def.Row + 1)
                Next
                Return intMax
            End Get
        End Property

        '列数
        Friend ReadOnly Property ColumnCount As Integer
            Get
                Dim intMax As Integer = 0
                For Each def In mlstCells
                    intMax = Math.Max(intMax, def.Column + 1)
                Next
                Return intMax
            End Get
        End Property

        'キーで探す (無ければ Nothing)
        Friend Function fncFind(ByVal strKey As String) As CellTemplate
            Return mlstCells.Find(Function(d) d.Key = strKey)
        End Function

        '位置で探す (無ければ Nothing)
        Friend Function fncFind(ByVal intColumn As Integer, ByVal intRow As Integer) As CellTemplate
            Return mlstCells.Find(Function(d) d.Column = intColumn And d.Row = intRow)
        End Function

        ''' <summary>
        ''' One cell a line, fields split by "|": key | column | row | caption | width | format | editable(1/0).
        ''' Blank lines and lines starting with # are skipped. In row 0 the caption is the column
        ''' header ("group/caption" gives a two-level header); in the rows below it is fixed text shown
        ''' in the cell.
        ''' </summary>
        Friend Shared Function fncParse(ByVal strText As String) As TemplateData
            Dim tmp As New TemplateData
            For Each strLine As String In strText.Split(New Char() {ControlChars.Cr, ControlChars.Lf})
                strLine = strLine.Trim
                If strLine = "" OrElse strLine.StartsWith("#") Then Continue For
                Dim strF() As String = strLine.Split("|"c)
                If strF.Length <> 7 Then Throw New FormatException("テンプレートの行が不正です: " & strLine)
                Dim def As New CellTemplate
                def.Key = strF(0).Trim
                def.Column = CInt(strF(1).Trim)
                def.Row = CInt(strF(2).Trim)
                def.Caption = strF(3).Trim
                def.Width = If(strF(4).Trim = "", 0, CInt(strF(4).Trim))
                def.Format = strF(5).Trim
                def.Editable = (strF(6).Trim = "1")
                If tmp.fncFind(def.Key) IsNot Nothing Then Throw New FormatException("キーが重複しています: " & def.Key)
                tmp.mlstCells.Add(def)
            Next
            Return tmp
        End Function
    End Class

    '1セルの定義
    Friend Class CellTemplate
        Public Key As String
        Public Column As Integer
        Public Row As Integer
        Public Caption As String
        Public Width As Integer
        Public Format As String
        Public Editable As Boolean
    End Class

    ''' <summary>Turns the readable template text of the resx into a TemplateData.</summary>
    Public Class TemplateDataConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then Return TemplateData.fncParse(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class

End Namespace
