' A small stand-in for the third-party multi-row grid GrapeCity.Win.ElTabelle, written for SK5015: the sheet control.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.BaseGrid

Namespace GrapeCity.Win.ElTabelle

    ''' <summary>
    ''' A sheet of records on a DataGridView. Each record takes as many grid rows as the template has
    ''' (SK5015: row 0 the day, row 1 the total line); rows below the first are kept out of the grid
    ''' until SetRowHeight gives them a height. Cells are addressed by record and key.
    ''' </summary>
    Public Class MultiRowSheet
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents mgrd As SheetGrid
        Private mtmpData As TemplateData
        Private ReadOnly mlstRows As New List(Of DataGridViewRow)  '全レコードの行。隠した行はグリッドから外して持つ
        Private mintMaxMRows As Integer
        Private mblnInit As Boolean             'BeginInit～EndInit の間
        Private mblnBuild As Boolean            '行・列を作り直している間
        Private mposLeave As MPosition          'LeaveCell の間は離れたセル
        Private mposLast As MPosition           '今のセル (CurrentCellChanged で更新)
        Private mblnRedraw As Boolean = True
        Private mtypEdit As EditType = EditType.Standard

        Public Event LeaveCell As EventHandler(Of MLeaveCellEventArgs)

        Public ReadOnly Property Shortcuts As New ShortcutCollection
        Public ReadOnly Property ColumnHeaders As ColumnHeaderSettings
        Public ReadOnly Property RowHeaders As New RowHeaderSettings
        Public ReadOnly Property RowFooters As New RowFooterSettings
        Public ReadOnly Property MRows As MRowCollection
        Public Property AllowUserToAddMRows As Boolean      '記録のみ: レコードは MaxMRows で増やす
        Public Property HighlightEditText As Boolean        '編集開始時に文字列を選択する

        Public Sub New()
            mgrd = New SheetGrid(Me)
            With mgrd
                .Dock = DockStyle.Fill
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .RowHeadersWidth = 16
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersHeight = 40
            End With
            ColumnHeaders = New ColumnHeaderSettings(mgrd)
            MRows = New MRowCollection(Me)
            Controls.Add(mgrd)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mblnInit = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mblnInit = False
            sub列作成()
        End Sub

        Public Property Data As TemplateData
            Get
                Return mtmpData
            End Get
            Set(ByVal value As TemplateData)
                mtmpData = value
                If Not mblnInit Then sub列作成()
            End Set
        End Property

        'レコード数
        Public Property MaxMRows As Integer
            Get
                Return mintMaxMRows
            End Get
            Set(ByVal value As Integer)
                mintMaxMRows = value
                If Not mblnInit Then subレコード作成()
            End Set
        End Property

        'False の間は描き直さない
        Public Property Redraw As Boolean
            Get
                Return mblnRedraw
            End Get
            Set(ByVal value As Boolean)
                mblnRedraw = value
                If value Then mgrd.Invalidate()
            End Set
        End Property

        Public Property EditType As EditType
            Get
                Return mtypEdit
            End Get
            Set(ByVal value As EditType)
                mtypEdit = value
                mgrd.EditMode = If(value = EditType.OneClick, DataGridViewEditMode.EditOnEnter, DataGridViewEditMode.EditOnKeystrokeOrF2)
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal record As Integer, ByVal key As String) As Cell
            Get
                Dim def As CellTemplate = fncDef(key)
                Return New Cell(mlstRows(record * mtmpData.RowCount + def.Row).Cells(def.Column), def.Format)
            End Get
        End Property

        Public Property ActivePosition As MPosition
            Get
                If mgrd.CurrentCell Is Nothing Then Return Nothing
                Dim intIdx As Integer = mlstRows.IndexOf(mgrd.CurrentCell.OwningRow)
                Return New MPosition(intIdx \ mtmpData.RowCount, mgrd.CurrentCell.ColumnIndex, intIdx Mod mtmpData.RowCount)
            End Get
            Set(ByVal value As MPosition)
                Dim row As DataGridViewRow = mlstRows(value.MRow * mtmpData.RowCount + value.Row)
                If row.Index >= 0 Then mgrd.CurrentCell = row.Cells(value.Column)
            End Set
        End Property

        '今のセル (LeaveCell の間は離れるセル) のキー
        Public ReadOnly Property ActiveCellKey As String
            Get
                Dim pos As MPosition = If(mposLeave, ActivePosition)
                If pos Is Nothing Then Return ""
                Dim def As CellTemplate = mtmpData.fncFind(pos.Column, pos.Row)
                Return If(def Is Nothing, "", def.Key)
            End Get
        End Property

        '今のセル (LeaveCell の間は離れるセル) のレコード
        Public ReadOnly Property ActiveMRowIndex As Integer
            Get
                Dim pos As MPosition = If(mposLeave, ActivePosition)
                Return If(pos Is Nothing, -1, pos.MRow)
            End Get
        End Property

        Friend Sub subRowHeight(ByVal intRecord As Integer, ByVal intRow As Integer, ByVal intHeight As Integer)
            ' Hidden rows are taken out of the grid: Mono's grid scrolls as if hidden rows had height.
            Dim intIdx As Integer = intRecord * mtmpData.RowCount + intRow
            Dim row As DataGridViewRow = mlstRows(intIdx)
            If intHeight <= 0 Then
                If row.Index >= 0 Then mgrd.Rows.Remove(row)
                Return
            End If
            row.Height = intHeight
            If row.Index >= 0 Then Return
            Dim intAt As Integer = 0
            For intI As Integer = 0 To intIdx - 1
                If mlstRows(intI).Index >= 0 Then intAt += 1
            Next
            mgrd.Rows.Insert(intAt, row)
            mlstRows(intIdx) = mgrd.Rows(intAt)
        End Sub

        Private Function fncDef(ByVal strKey As String) As CellTemplate
            Dim def As CellTemplate = If(mtmpData Is Nothing, Nothing, mtmpData.fncFind(strKey))
            If def Is Nothing Then Throw New ArgumentException("テンプレートにないキーです: " & strKey, "key")
            Return def
        End Function

        '列をテンプレートから作る
        Private Sub sub列作成()
            mblnBuild = True
            mgrd.Rows.Clear()
            mlstRows.Clear()
            mgrd.Columns.Clear()
            mposLast = Nothing
            mblnBuild = False
            If mtmpData Is Nothing Then Return
            For intC As Integer = 0 To mtmpData.ColumnCount - 1
                Dim col As New DataGridViewTextBoxColumn
                Dim def As CellTemplate = mtmpData.fncFind(intC, 0)
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                col.CellTemplate = New SheetCell
                If def IsNot Nothing Then
                    col.HeaderText = def.Caption
                    If def.Width > 0 Then col.Width = def.Width
                End If
                mgrd.Columns.Add(col)
            Next
            subレコード作成()
        End Sub

        'レコード数に合わせて行を足す・削る
        Private Sub subレコード作成()
            If mtmpData Is Nothing OrElse mgrd.ColumnCount = 0 Then Return
            mblnBuild = True
            Dim intRows As Integer = mintMaxMRows * mtmpData.RowCount
            Do While mlstRows.Count > intRows
                If mlstRows(mlstRows.Count - 1).Index >= 0 Then mgrd.Rows.Remove(mlstRows(mlstRows.Count - 1))
                mlstRows.RemoveAt(mlstRows.Count - 1)
            Loop
            Do While mlstRows.Count < intRows
                Dim intRow As Integer = mlstRows.Count Mod mtmpData.RowCount
                Dim row As New DataGridViewRow
                row.CreateCells(mgrd)
                For intC As Integer = 0 To row.Cells.Count - 1
                    Dim cel As DataGridViewCell = row.Cells(intC)
                    Dim def As CellTemplate = mtmpData.fncFind(intC, intRow)
                    cel.ReadOnly = (def Is Nothing OrElse Not def.Editable)
                    If def Is Nothing Then Continue For
                    If Not cel.ReadOnly Then cel.Style.BackColor = SystemColors.Window Else cel.Style.BackColor = Color.WhiteSmoke
                    If def.Format <> "" Then
                        cel.Style.Format = def.Format
                        cel.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    End If
                    If intRow > 0 AndAlso def.Caption <> "" Then cel.Value = def.Caption '固定文字
                Next
                If intRow = 0 Then row = mgrd.Rows(mgrd.Rows.Add(row))   '2行目以降は SetRowHeight まで外しておく
                mlstRows.Add(row)
            Loop
            mposLast = ActivePosition
            mblnBuild = False
        End Sub

        'キー操作: 登録されたキーなら実行して True
        Friend Function fncShortcut(ByVal keyData As Keys) As Boolean
            If Not Shortcuts.mdic.ContainsKey(keyData) Then Return False
            For Each act As MKeyAction In Shortcuts.mdic(keyData)
                If act = MKeyAction.NextCell Then sub次のセル()
            Next
            Return True
        End Function

        '次の入力できるセルへ (最後のセルなら入力を確定するだけ)
        Private Sub sub次のセル()
            If mgrd.CurrentCell Is Nothing Then Return
            Dim intR As Integer = mgrd.CurrentCell.RowIndex
            Dim intC As Integer = mgrd.CurrentCell.ColumnIndex
            Do
                intC += 1
                If intC >= mgrd.ColumnCount Then
                    intC = 0
                    intR += 1
                End If
                If intR >= mgrd.RowCount Then
                    mgrd.EndEdit()
                    Return
                End If
            Loop Until Not mgrd(intC, intR).ReadOnly
            mgrd.CurrentCell = mgrd(intC, intR)
        End Sub

        'セルを離れた: 新しいセルに移った後で、値は確定済み。ActiveCellKey はその間だけ離れたセル
        Private Sub mgrd_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mgrd.CurrentCellChanged
            If mblnBuild OrElse mtmpData Is Nothing Then Return
            Dim posLeft As MPosition = mposLast
            mposLast = ActivePosition
            If posLeft Is Nothing OrElse mposLast Is Nothing Then Return  '隠す・作り直しで外れたときは出さない
            subLeaveCell(posLeft)
        End Sub

        Private Sub subLeaveCell(ByVal posLeft As MPosition)
            mposLeave = posLeft
            Try
                RaiseEvent LeaveCell(Me, New MLeaveCellEventArgs)
            Finally
                mposLeave = Nothing
            End Try
        End Sub

        '編集中のファンクションキー: セルを離れて (値を確定して LeaveCell) から、フォームの KeyPreview へ渡す
        Friend Function fncFkeyPreview(ByRef m As Message) As Boolean
            mgrd.EndEdit()
            subLeaveCell(ActivePosition)
            Return MyBase.ProcessKeyPreview(m)
        End Function

        Private Sub mgrd_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles mgrd.EditingControlShowing
            Dim txt As TextBox = TryCast(e.Control, TextBox)
            If txt Is Nothing Then Return
            If HighlightEditText Then txt.SelectAll() Else txt.SelectionStart = txt.TextLength
        End Sub

        '見出し "組/項目" は2段に描く: 上段は同じ組の列にまたがる1枠
        Private Sub mgrd_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles mgrd.CellPainting
            If e.RowIndex <> -1 OrElse e.ColumnIndex < 0 Then Return
            Dim strCap() As String = Split(mgrd.Columns(e.ColumnIndex).HeaderText, "/")
            If strCap.Length <> 2 Then Return
            Dim rc As Rectangle = e.CellBounds
            Dim intLeft As Integer = rc.Left
            Dim intRight As Integer = rc.Right
            For intC As Integer = e.ColumnIndex - 1 To 0 Step -1
                If fncGroup(intC) <> strCap(0) Then Exit For
                intLeft -= mgrd.Columns(intC).Width
            Next
            For intC As Integer = e.ColumnIndex + 1 To mgrd.ColumnCount - 1
                If fncGroup(intC) <> strCap(0) Then Exit For
                intRight += mgrd.Columns(intC).Width
            Next
            Dim intHalf As Integer = rc.Height \ 2
            Dim rcTop As New Rectangle(intLeft, rc.Top, intRight - intLeft - 1, intHalf)
            Dim rcLow As New Rectangle(rc.Left, rc.Top + intHalf, rc.Width - 1, rc.Height - intHalf - 1)
            Dim typFlag As TextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix
            Dim clpOld As Region = e.Graphics.Clip
            e.Graphics.SetClip(rc, Drawing2D.CombineMode.Intersect)
            e.Graphics.FillRectangle(SystemBrushes.Control, rc)
            Dim sngRate As Single = Math.Min(1.0!, rcTop.Width / CSng(TextRenderer.MeasureText(strCap(0), e.CellStyle.Font).Width))
            Using fnt As New Font(e.CellStyle.Font.FontFamily, e.CellStyle.Font.Size * sngRate, e.CellStyle.Font.Style)   '入らなければ縮める
                TextRenderer.DrawText(e.Graphics, strCap(0), fnt, rcTop, e.CellStyle.ForeColor, typFlag)
            End Using
            TextRenderer.DrawText(e.Graphics, strCap(1), e.CellStyle.Font, rcLow, e.CellStyle.ForeColor, typFlag)
            e.Graphics.DrawLine(SystemPens.ControlDark, rc.Left, rcLow.Top, rc.Right, rcLow.Top)
            e.Graphics.DrawLine(SystemPens.ControlDark, rc.Left, rc.Bottom - 1, rc.Right, rc.Bottom - 1)
            If intRight = rc.Right Then e.Graphics.DrawLine(SystemPens.ControlDark, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom)
            If intRight <> rc.Right Then e.Graphics.DrawLine(SystemPens.ControlDark, rc.Right - 1, rcLow.Top, rc.Right - 1, rc.Bottom)
            e.Graphics.Clip = clpOld
            e.Handled = True
        End Sub

        Private Function fncGroup(ByVal intColumn As Integer) As String
            Dim strCap() As String = Split(mgrd.Columns(intColumn).HeaderText, "/")
            Return If(strCap.Length = 2, strCap(0), Nothing)
        End Function

        ''' <summary>
        ''' A cell that turns typed text into a number: empty is Nothing, text that is not a number keeps
        ''' the old value. Done here, not in CellParsing: Mono's grid raises no CellParsing and would parse
        ''' with the old value's type, refusing empty text.
        ''' </summary>
        Private Class SheetCell
            Inherits DataGridViewTextBoxCell

            Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
                Dim strText As String = Trim(formattedValue & "")
                Dim decWK As Decimal
                If strText = "" Then Return Nothing
                If Decimal.TryParse(strText, NumberStyles.Number, CultureInfo.CurrentCulture, decWK) Then Return decWK
                Return Value
            End Function
        End Class

        ''' <summary>The grid inside the sheet: passes the sheet's shortcut keys to it.</summary>
        Private Class SheetGrid
            Inherits DataGridView
            Private ReadOnly msht As MultiRowSheet

            Public Sub New(ByVal sht As MultiRowSheet)
                msht = sht
            End Sub

            Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
                If msht.fncShortcut(keyData) Then Return True
                Return MyBase.ProcessDialogKey(keyData)
            End Function

            'Mono の DataGridView は編集中のセルのキーをフォームの KeyPreview へ渡さない: ファンクションキーはシートから渡す
            Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
                Dim keyCode As Keys = CType(m.WParam.ToInt32(), Keys) And Keys.KeyCode
                If m.Msg = &H100 AndAlso IsCurrentCellInEditMode AndAlso keyCode >= Keys.F1 AndAlso keyCode <= Keys.F24 Then Return msht.fncFkeyPreview(m)
                Return MyBase.ProcessKeyPreview(m)
            End Function

            Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
                If msht.fncShortcut(e.KeyData) Then Return True
                Return MyBase.ProcessDataGridViewKey(e)
            End Function

            Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
                If msht.mblnRedraw Then MyBase.OnPaint(e)
            End Sub
        End Class

    End Class

End Namespace
