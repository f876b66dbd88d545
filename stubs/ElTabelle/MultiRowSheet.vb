' Stand-in for GrapeCity ElTabelle MultiRowSheet (GrapeCity.Win.ElTabelle), built on the WinForms DataGridView.
' A record spans the template's rows (one grid row per template row); cells are addressed by record and key.
' Cells are edited in place (no editing control), so the sheet itself keeps the focus and raises KeyDown,
' LostFocus, DoubleClick, MouseDown and Validated; every move of the current cell raises LeaveCell first.
Namespace GrapeCity.Win.ElTabelle

    Public Class MultiRowSheet
        Inherits DataGridView

        Public Event CellNotify(sender As Object, e As MCellNotifyEventArgs)
        Public Event EnterEdit(sender As Object, e As MEnterEditEventArgs)
        Public Event LeaveCell(sender As Object, e As MLeaveCellEventArgs)
        Public Event MRowInserted(sender As Object, e As MRowInsertedEventArgs)

        Public ReadOnly Property ColumnHeaders As ColumnHeaders
        Public ReadOnly Property RowHeaders As RowHeaders
        Public ReadOnly Property RowFooters As New RowFooters
        Public ReadOnly Property Shortcuts As New Shortcuts
        Public Property EditType As EditType = EditType.Change
        Public Property KeepHighlighted As Boolean = True
        Public Property HighlightEditText As Boolean
        Public Property ExitOnArrows As Boolean
        Public Property AllowUserToAddMRows As Boolean
        Public Property VScrollUnit As VScrollUnit = VScrollUnit.Row

        Friend ReadOnly mRecs As New List(Of Row)
        Friend mstrEdit As String = "", mblnDirty As Boolean
        Private mData As TemplateData
        Private mTemplate As New Template("")
        Private mintRec As Integer = -1, mintIdx As Integer = -1
        Private mblnFresh, mblnInLeave, mblnMouse, mblnAlt As Boolean
        Private mintKeyRec, mintKeyIdx As Integer
        Private mColors() As Color = {}

        Public Sub New()
            Me.ReadOnly = True
            EditMode = DataGridViewEditMode.EditProgrammatically
            AllowUserToAddRows = False : AllowUserToDeleteRows = False : AllowUserToResizeRows = False
            MultiSelect = False
            SelectionMode = DataGridViewSelectionMode.CellSelect
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            StandardTab = True
            ColumnHeaders = New ColumnHeaders(Me)
            RowHeaders = New RowHeaders(Me)
        End Sub

#Region " layout "
        Public Property Data As TemplateData
            Get
                Return mData
            End Get
            Set(v As TemplateData)
                mData = v
                Template = New Template(v.Text)
            End Set
        End Property

        ' Setting a template lays the sheet out again; the records are made anew from it.
        Public Property Template As Template
            Get
                Return mTemplate
            End Get
            Set(v As Template)
                Dim intCnt As Integer = mRecs.Count
                mTemplate = v
                Rows.Clear() : Columns.Clear() : mRecs.Clear()
                mintRec = -1 : mintIdx = -1 : mblnDirty = False
                For Each intW As Integer In v.mWidths
                    Columns.Add(New DataGridViewTextBoxColumn With {.Width = intW, .SortMode = DataGridViewColumnSortMode.NotSortable})
                Next
                ColumnHeadersHeight = v.mintRowH * v.mintRows
                RowTemplate.Height = v.mintRowH
                MaxMRows = intCnt
            End Set
        End Property

        ' The number of records: new records take the template's defaults, shrinking drops the last ones.
        Public Property MaxMRows As Integer
            Get
                Return mRecs.Count
            End Get
            Set(v As Integer)
                Dim intOld As Integer = mRecs.Count
                Do While mRecs.Count < v
                    Dim r As New Row(mTemplate, Me, mRecs.Count)
                    mRecs.Add(r)
                    Rows.Add(mTemplate.mintRows)
                    r.Cells.ForEach(AddressOf subShowCell)
                Loop
                Do While mRecs.Count > Math.Max(v, 0)
                    mRecs.RemoveAt(mRecs.Count - 1)
                    For i As Integer = 1 To mTemplate.mintRows
                        Rows.RemoveAt(Rows.Count - 1)
                    Next
                Loop
                If mintRec >= mRecs.Count Then
                    mintRec = mRecs.Count - 1 : mblnDirty = False
                    If mintRec < 0 Then mintIdx = -1
                End If
                subColorRows()
                subShowCur()
                If mRecs.Count > intOld Then RaiseEvent MRowInserted(Me, New MRowInsertedEventArgs(intOld))
            End Set
        End Property

        ' Empties every record (values, enabled state, captions); the records stay.
        Public Sub Clear()
            mblnDirty = False
            For Each r As Row In mRecs
                r.Caption = ""
                For Each c As Cell In r.Cells
                    c.subReset()
                Next
            Next
        End Sub

        Public Property AlternateMRowColor As Boolean
            Get
                Return mblnAlt
            End Get
            Set(v As Boolean)
                mblnAlt = v : subColorRows()
            End Set
        End Property

        Public Property MRowColorPattern As Color()
            Get
                Return mColors
            End Get
            Set(v As Color())
                mColors = v : subColorRows()
            End Set
        End Property

        Private Sub subColorRows()
            For i As Integer = 0 To Rows.Count - 1
                Rows(i).DefaultCellStyle.BackColor = If(mblnAlt AndAlso mColors.Length > 0, mColors((i \ mTemplate.mintRows) Mod mColors.Length), Color.Empty)
            Next
        End Sub
#End Region

#Region " cells "
        Default Public Shadows ReadOnly Property Item(record As Integer, key As String) As Cell
            Get
                Return mRecs(record).Cells(key)
            End Get
        End Property

        Public ReadOnly Property ActiveMRowIndex As Integer
            Get
                Return mintRec
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Cell
            Get
                Return If(mintRec < 0, Nothing, mRecs(mintRec).Cells(mintIdx))
            End Get
        End Property

        Public Property ActiveCellKey As String
            Get
                Return If(mintRec < 0, "", ActiveCell.mstrKey)
            End Get
            Set(v As String)
                Dim intIdx As Integer = mTemplate.Cells.IndexOf(mTemplate.Cells(v))
                fncGo(MoveStatus.ForceMove, Function() New Integer() {Math.Max(mintRec, 0), intIdx})
            End Set
        End Property

        Private Function fncGridCell(c As Cell) As DataGridViewCell
            Return Rows(c.mRec.mintIndex * mTemplate.mintRows + c.mintRow).Cells(c.mintCol)
        End Function

        ' Shows a cell as it now stands; a value set by code drops the typed text.
        Friend Sub subCellChanged(c As Cell, Optional blnValue As Boolean = True)
            If blnValue AndAlso c Is ActiveCell Then mblnDirty = False
            subShowCell(c)
        End Sub

        Private Sub subShowCell(c As Cell)
            If c Is Nothing OrElse c.mRec.mintIndex >= mRecs.Count Then Return
            Dim g As DataGridViewCell = fncGridCell(c)
            If c.mblnCheck Then
                If Not TypeOf g Is DataGridViewCheckBoxCell Then
                    g = New DataGridViewCheckBoxCell
                    Rows(c.mRec.mintIndex * mTemplate.mintRows + c.mintRow).Cells(c.mintCol) = g
                End If
                g.Value = IsNumeric(c.Value) AndAlso CDec(c.Value) <> 0
            Else
                g.Value = If(c Is ActiveCell AndAlso mblnDirty, mstrEdit, c.DisplayText)
                If c.NumEditor IsNot Nothing Then g.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
            g.Style.BackColor = If(c.Enabled, Color.Empty, SystemColors.Control)
            g.Style.ForeColor = If(c.Enabled, Color.Empty, SystemColors.GrayText)
            Dim blnTyping As Boolean = c Is ActiveCell AndAlso Not mblnFresh
            g.Style.SelectionBackColor = If(blnTyping, SystemColors.Window, Color.Empty)
            g.Style.SelectionForeColor = If(blnTyping, SystemColors.WindowText, Color.Empty)
        End Sub

        ' Puts the grid's current cell on ours and keeps the whole record in view.
        Private Sub subShowCur()
            Dim c As Cell = ActiveCell
            If c Is Nothing Then Return
            subShowCell(c)
            Dim g As DataGridViewCell = fncGridCell(c)
            If CurrentCell IsNot g Then CurrentCell = g
            ClearSelection()
            g.Selected = Focused OrElse KeepHighlighted
            Dim n As Integer = mTemplate.mintRows, intTop As Integer = mintRec * n
            Dim intFirst As Integer = FirstDisplayedScrollingRowIndex, intVis As Integer = DisplayedRowCount(False)
            If intVis <= 0 OrElse intFirst < 0 OrElse (intTop >= intFirst AndAlso intTop + n <= intFirst + intVis) Then Return
            intFirst = If(intTop < intFirst, intTop, intTop + n - intVis)
            If VScrollUnit = VScrollUnit.Record Then intFirst = ((intFirst + n - 1) \ n) * n
            FirstDisplayedScrollingRowIndex = Math.Max(0, Math.Min(intFirst, intTop))
        End Sub

        Private Function fncCanEnter(c As Cell) As Boolean
            Return c.CanActivate AndAlso c.Enabled
        End Function
#End Region

#Region " moving "
        ' Moves the current cell: LeaveCell first (Cancel keeps the cell; a move made inside the handler
        ' stands), then the target is taken again, as the handler may change what can be entered.
        Private Function fncGo(st As MoveStatus, fncTarget As Func(Of Integer())) As Boolean
            If mRecs.Count = 0 Then Return False
            Dim t() As Integer = fncTarget()
            If t Is Nothing OrElse (t(0) = mintRec AndAlso t(1) = mintIdx) Then Return False
            If mintRec >= 0 AndAlso Not mblnInLeave Then
                subCommit()
                Dim intR As Integer = mintRec, intI As Integer = mintIdx
                Dim e As New MLeaveCellEventArgs(st)
                mblnInLeave = True
                Try
                    RaiseEvent LeaveCell(Me, e)
                Finally
                    mblnInLeave = False
                End Try
                If e.Cancel Then
                    mblnFresh = HighlightEditText
                    subShowCur()
                    Return False
                End If
                If intR <> mintRec OrElse intI <> mintIdx Then
                    subEnter()
                    Return True
                End If
                t = fncTarget()
                If t Is Nothing Then Return False
            End If
            If t(0) >= mRecs.Count Then MaxMRows = t(0) + 1
            Dim old As Cell = ActiveCell
            mintRec = t(0) : mintIdx = t(1) : mblnDirty = False
            subShowCell(old)
            If mblnInLeave Then subShowCur() Else subEnter()
            Return True
        End Function

        Private Sub subEnter()
            mblnDirty = False
            mblnFresh = HighlightEditText
            subShowCur()
            If ActiveCell Is Nothing Then Return
            ImeMode = ActiveCell.ImeMode
            RaiseEvent EnterEdit(Me, New MEnterEditEventArgs)
        End Sub

        Private Function fncAt(intRec As Integer, intIdx As Integer) As Integer()
            Return If(intIdx < 0, Nothing, New Integer() {intRec, intIdx})
        End Function

        Private Function fncFirst(intRec As Integer) As Integer()
            If intRec < 0 OrElse intRec >= mRecs.Count Then Return Nothing
            Return fncAt(intRec, mRecs(intRec).Cells.FindIndex(AddressOf fncCanEnter))
        End Function

        Private Function fncNext() As Integer()
            For intRec As Integer = Math.Max(mintRec, 0) To mRecs.Count - 1
                Dim i As Integer = mRecs(intRec).Cells.FindIndex(If(intRec = mintRec, mintIdx + 1, 0), AddressOf fncCanEnter)
                If i >= 0 Then Return New Integer() {intRec, i}
            Next
            If AllowUserToAddMRows Then Return fncAt(mRecs.Count, mTemplate.Cells.FindIndex(AddressOf fncCanEnter))
            Return Nothing
        End Function

        ' The nearest enterable cell left (-1) or right (1) in the same template row of the record.
        Private Function fncSide(intDir As Integer) As Integer()
            Dim c As Cell = ActiveCell, intBest As Integer = -1
            Dim cs As Cells = mRecs(mintRec).Cells
            For i As Integer = 0 To cs.Count - 1
                If cs(i).mintRow = c.mintRow AndAlso fncCanEnter(cs(i)) AndAlso (cs(i).mintCol - c.mintCol) * intDir > 0 _
                    AndAlso (intBest < 0 OrElse (cs(intBest).mintCol - cs(i).mintCol) * intDir > 0) Then intBest = i
            Next
            Return fncAt(mintRec, intBest)
        End Function

        ' The same cell in the record above (-1) or below (1), else that record's first enterable cell.
        Private Function fncVert(intDir As Integer) As Integer()
            Dim intRec As Integer = mintRec + intDir
            If intRec < 0 OrElse intRec >= mRecs.Count Then Return Nothing
            If fncCanEnter(mRecs(intRec).Cells(mintIdx)) Then Return New Integer() {intRec, mintIdx}
            Return fncFirst(intRec)
        End Function

        Private Sub subArrow(fncTarget As Func(Of Integer()), blnForward As Boolean)
            If fncTarget() IsNot Nothing Then
                fncGo(MoveStatus.ArrowMove, fncTarget)
            ElseIf ExitOnArrows Then
                FindForm()?.SelectNextControl(Me, blnForward, True, True, True)
            End If
        End Sub

        Public Sub KeyAction(action As MKeyAction)
            subAction(action, MoveStatus.ForceMove)
        End Sub

        Private Sub subAction(action As MKeyAction, st As MoveStatus)
            Select Case action
                Case MKeyAction.PrevContent
                    mblnDirty = False : mblnFresh = HighlightEditText
                    subShowCell(ActiveCell)
                Case MKeyAction.ActiveCellTop
                    fncGo(st, Function() fncFirst(Math.Max(mintRec, 0)))
                Case MKeyAction.CellHome
                    fncGo(st, Function() fncFirst(0))
                Case MKeyAction.LastMRow
                    fncGo(st, Function() fncFirst(mRecs.Count - 1))
                Case MKeyAction.MoveNext
                    fncGo(st, AddressOf fncNext)
            End Select
        End Sub
#End Region

#Region " keys "
        ' Takes the typed text into the cell's value (number cells parse it; empty is 0).
        Friend Sub subCommit()
            If Not mblnDirty Then Return
            mblnDirty = False
            ActiveCell.Text = mstrEdit
        End Sub

        Private Sub subType(s As String)
            mstrEdit = s : mblnDirty = True : mblnFresh = False
            subShowCell(ActiveCell)
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Enter, Keys.Escape, Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.Back, Keys.Delete, Keys.Space, Keys.F2
                    Return True
            End Select
            Return Shortcuts.fncGet(keyData) IsNot Nothing OrElse MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            mintKeyRec = mintRec : mintKeyIdx = mintIdx
            MyBase.OnKeyDown(e)
        End Sub

        ' Runs after the KeyDown event; a key its handler took, or that moved the cell, is done.
        Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
            If e.Handled OrElse mintRec <> mintKeyRec OrElse mintIdx <> mintKeyIdx Then Return True
            Dim acts As MKeyAction() = Shortcuts.fncGet(e.KeyData)
            If acts IsNot Nothing Then
                For Each a As MKeyAction In acts
                    subAction(a, MoveStatus.CancelMove)
                Next
                Return True
            End If
            Dim c As Cell = ActiveCell
            If c Is Nothing Then Return False
            Dim blnEdit As Boolean = EditType = EditType.Change AndAlso Not c.mblnCheck
            Dim intDir As Integer = If(e.KeyCode = Keys.Left OrElse e.KeyCode = Keys.Up, -1, 1)
            Select Case e.KeyCode
                Case Keys.Enter
                    subAction(MKeyAction.MoveNext, MoveStatus.CancelMove)
                Case Keys.Escape
                    subAction(MKeyAction.PrevContent, MoveStatus.CancelMove)
                Case Keys.Home
                    subAction(MKeyAction.ActiveCellTop, MoveStatus.CancelMove)
                Case Keys.End
                    fncGo(MoveStatus.CancelMove, Function() fncAt(mintRec, mRecs(mintRec).Cells.FindLastIndex(AddressOf fncCanEnter)))
                Case Keys.Left, Keys.Right
                    subArrow(Function() fncSide(intDir), intDir > 0)
                Case Keys.Up, Keys.Down
                    If blnEdit AndAlso c.NumEditor IsNot Nothing AndAlso c.NumEditor.SpinOnKeys Then
                        subCommit()
                        c.Value = c.NumEditor.fncLimit(CDec(c.Text) - intDir)
                    Else
                        subArrow(Function() fncVert(intDir), intDir > 0)
                    End If
                Case Keys.Tab
                    FindForm()?.SelectNextControl(Me, Not e.Shift, True, True, True)
                Case Keys.Back
                    If blnEdit Then subType(If(mblnFresh, "", c.Text.Substring(0, Math.Max(0, c.Text.Length - 1))))
                Case Keys.Delete
                    If blnEdit Then subType("")
                Case Keys.F2
                    mblnFresh = False : subShowCell(c)
                Case Keys.Space
                    If Not c.mblnCheck Then Return False
                    If EditType <> EditType.Delete Then RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(CellNotifyEvents.CheckBoxClick))
                Case Else
                    Return False
            End Select
            Return True
        End Function

        ' Typing: the first key replaces a highlighted text; number cells take only what their editor allows.
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            Dim c As Cell = ActiveCell
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse c Is Nothing Then Return
            e.Handled = True
            If EditType <> EditType.Change OrElse c.mblnCheck OrElse Not fncCanEnter(c) Then Return
            Dim s As String = If(mblnFresh, "", c.Text) & e.KeyChar
            If c.NumEditor Is Nothing OrElse c.NumEditor.fncAccept(s) Then subType(s)
        End Sub
#End Region

#Region " mouse, focus, painting "
        Protected Overrides Function SetCurrentCellAddressCore(columnIndex As Integer, rowIndex As Integer, setAnchorCellAddress As Boolean, validateCurrentCell As Boolean, throughMouseClick As Boolean) As Boolean
            If mblnMouse Then Return False
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        End Function

        ' A click moves to the clicked cell (LeaveCell with ClickMove), then CellNotify tells of the click.
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Dim h As HitTestInfo = HitTest(e.X, e.Y)
            mblnMouse = True
            Try
                MyBase.OnMouseDown(e)
            Finally
                mblnMouse = False
            End Try
            If e.Button = MouseButtons.Left AndAlso h.Type = DataGridViewHitTestType.Cell AndAlso mRecs.Count > 0 Then
                Dim intRec As Integer = h.RowIndex \ mTemplate.mintRows
                Dim intIdx As Integer = mTemplate.Cells.FindIndex(Function(x) x.mintCol = h.ColumnIndex AndAlso x.mintRow = h.RowIndex Mod mTemplate.mintRows)
                If intIdx >= 0 AndAlso fncCanEnter(mRecs(intRec).Cells(intIdx)) Then
                    fncGo(MoveStatus.ClickMove, Function() New Integer() {intRec, intIdx})
                    If mintRec = intRec AndAlso mintIdx = intIdx Then
                        RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(If(ActiveCell.mblnCheck AndAlso EditType <> EditType.Delete,
                                                                               CellNotifyEvents.CheckBoxClick, CellNotifyEvents.Click)))
                    End If
                End If
            End If
            subShowCur()
        End Sub

        Protected Overrides Sub OnEnter(e As EventArgs)
            MyBase.OnEnter(e)
            If mintRec < 0 Then
                Dim t() As Integer = fncFirst(0)
                If t Is Nothing Then Return
                mintRec = t(0) : mintIdx = t(1)
            End If
            subEnter()
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            subShowCur()
        End Sub

        Protected Overrides Sub OnLeave(e As EventArgs)
            subCommit()
            If Not KeepHighlighted Then ClearSelection()
            MyBase.OnLeave(e)
        End Sub

        Protected Overrides Sub OnScroll(e As ScrollEventArgs)
            MyBase.OnScroll(e)
            Dim n As Integer = mTemplate.mintRows
            If VScrollUnit = VScrollUnit.Record AndAlso e.ScrollOrientation = ScrollOrientation.VerticalScroll AndAlso FirstDisplayedScrollingRowIndex Mod n <> 0 Then
                FirstDisplayedScrollingRowIndex -= FirstDisplayedScrollingRowIndex Mod n
            End If
        End Sub

        ' Column headers show one caption band per template row; a record's header shows its caption.
        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            Dim n As Integer = mTemplate.mintRows, r As Rectangle = e.CellBounds, g As Graphics = e.Graphics
            Dim f As TextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
            If e.RowIndex = -1 AndAlso e.ColumnIndex >= 0 Then
                g.FillRectangle(SystemBrushes.Control, r)
                For i As Integer = 0 To n - 1
                    Dim b As New Rectangle(r.X, r.Y + i * (r.Height \ n), r.Width - 1, r.Height \ n - 1)
                    g.DrawRectangle(SystemPens.ControlDark, b)
                    TextRenderer.DrawText(g, ColumnHeaders(e.ColumnIndex, i).Caption, Font, b, SystemColors.ControlText, f)
                Next
            ElseIf e.ColumnIndex = -1 AndAlso e.RowIndex >= 0 AndAlso e.RowIndex \ n < mRecs.Count Then
                g.FillRectangle(SystemBrushes.Control, r)
                g.DrawLine(SystemPens.ControlDark, r.Right - 1, r.Top, r.Right - 1, r.Bottom)
                If e.RowIndex Mod n = n - 1 Then g.DrawLine(SystemPens.ControlDark, r.Left, r.Bottom - 1, r.Right, r.Bottom - 1)
                If e.RowIndex Mod n = 0 Then TextRenderer.DrawText(g, mRecs(e.RowIndex \ n).Caption, Font, r, SystemColors.ControlText, f)
            Else
                Return
            End If
            e.Handled = True
        End Sub
#End Region

    End Class

End Namespace
