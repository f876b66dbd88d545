' Stand-in for GrapeCity ElTabelle MultiRowSheet (GrapeCity.Win.ElTabelle): template, cells, records,
' headers, editors, enums and event arguments of the sheet.
Namespace GrapeCity.Win.ElTabelle

    ' TemplateData text, one item a line:  COL w0 w1 ...  /  ROW height  /  key column row kind enter caption
    ' kind: T text, C check box, N whole number (N:#,##0 shows it in that format); enter: 1 = the cell can be entered.
    <TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData
        Public ReadOnly Property Text As String
        Public Sub New(strText As String)
            Text = strText
        End Sub
    End Class

    Public Class TemplateDataConverter
        Inherits TypeConverter
        Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function
        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object) As Object
            If TypeOf value Is String Then Return New TemplateData(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class

    Public Class Template
        Public ReadOnly Property Cells As New Cells
        Friend ReadOnly mWidths As New List(Of Integer)
        Friend mintRowH As Integer = 20
        Friend mintRows As Integer = 1
        Friend ReadOnly mCaps As New Dictionary(Of Point, String)

        Friend Sub New(strText As String)
            For Each strL As String In strText.Split(New Char() {ChrW(10), ChrW(13)}, StringSplitOptions.RemoveEmptyEntries)
                Dim a() As String = strL.Split(New Char() {" "c, ChrW(9)}, StringSplitOptions.RemoveEmptyEntries)
                If a.Length = 0 Then Continue For
                Select Case a(0)
                    Case "COL"
                        For i As Integer = 1 To a.Length - 1
                            mWidths.Add(CInt(a(i)))
                        Next
                    Case "ROW"
                        mintRowH = CInt(a(1))
                    Case Else
                        Dim c As New Cell(a(0), CInt(a(1)), CInt(a(2)), a(3), a(4) = "1")
                        Cells.Add(c)
                        mCaps(New Point(c.mintCol, c.mintRow)) = String.Join(" ", a, 5, a.Length - 5)
                        mintRows = Math.Max(mintRows, c.mintRow + 1)
                End Select
            Next
            Cells.Sort(Function(x, y) If(x.mintRow <> y.mintRow, x.mintRow - y.mintRow, x.mintCol - y.mintCol))
        End Sub
    End Class

    Public Class Cells
        Inherits List(Of Cell)
        Default Public Overloads ReadOnly Property Item(column As Integer, row As Integer) As Cell
            Get
                Return Find(Function(c) c.mintCol = column AndAlso c.mintRow = row)
            End Get
        End Property
        Default Public Overloads ReadOnly Property Item(key As String) As Cell
            Get
                Dim c As Cell = Find(Function(x) x.mstrKey = key)
                If c Is Nothing Then Throw New ArgumentException("no cell " & key)
                Return c
            End Get
        End Property
    End Class

    ' One record of the sheet: a cell for each template cell, and the caption of its row header.
    Public Class Row
        Public ReadOnly Property Cells As New Cells
        Friend mintIndex As Integer
        Private ReadOnly mSheet As MultiRowSheet
        Private mstrCaption As String = ""
        Friend Sub New(t As Template, sheet As MultiRowSheet, intIndex As Integer)
            mSheet = sheet : mintIndex = intIndex
            For Each tc As Cell In t.Cells
                Cells.Add(New Cell(tc, Me, sheet))
            Next
        End Sub
        Public Property Caption As String
            Get
                Return mstrCaption
            End Get
            Set(v As String)
                mstrCaption = v
                mSheet.InvalidateRow(mintIndex * mSheet.Template.mintRows)
            End Set
        End Property
    End Class

    ' A template cell (definition) or a record cell (value); record cells refresh the sheet on change.
    Public Class Cell
        Friend mstrKey As String, mintCol As Integer, mintRow As Integer, mblnCheck As Boolean
        Friend mTpl As Cell, mRec As Row, mSheet As MultiRowSheet
        Private mobjValue As Object, mblnEnabled As Boolean = True, mimeMode As ImeMode
        Public Property Editor As Object
        Public Property CanActivate As Boolean

        Friend Sub New(strKey As String, intCol As Integer, intRow As Integer, strKind As String, blnEnter As Boolean)
            mstrKey = strKey : mintCol = intCol : mintRow = intRow : CanActivate = blnEnter
            mblnCheck = (strKind = "C")
            If strKind.StartsWith("N") Then
                Editor = New Editors.NumberEditor With {.SpinOnKeys = False,
                    .Format = New Editors.NumberFormat("0", "", "", "", "", "0", "0"),
                    .DisplayFormat = New Editors.NumberFormat(If(strKind.Length > 2, strKind.Substring(2), "0"), "", "", "", "", "0", "0")}
            End If
        End Sub

        Friend Sub New(tc As Cell, r As Row, sheet As MultiRowSheet)
            mstrKey = tc.mstrKey : mintCol = tc.mintCol : mintRow = tc.mintRow : mblnCheck = tc.mblnCheck
            mTpl = tc : mRec = r : Editor = tc.Editor : CanActivate = tc.CanActivate
            mobjValue = fncDefault()
            mSheet = sheet
        End Sub

        Friend ReadOnly Property NumEditor As Editors.NumberEditor
            Get
                Return TryCast(Editor, Editors.NumberEditor)
            End Get
        End Property

        Friend Function fncDefault() As Object
            If mblnCheck Then Return 0
            If NumEditor IsNot Nothing Then Return 0D
            Return ""
        End Function

        Friend Sub subReset()
            mblnEnabled = True : CanActivate = mTpl.CanActivate
            Value = fncDefault()
        End Sub

        Public Property Value As Object
            Get
                If mSheet IsNot Nothing AndAlso mSheet.ActiveCell Is Me Then mSheet.subCommit()
                Return mobjValue
            End Get
            Set(v As Object)
                mobjValue = v
                If mSheet IsNot Nothing Then mSheet.subCellChanged(Me)
            End Set
        End Property

        ' The edit text: the typed text while the cell is being edited, else the value in the edit format.
        Public Property Text As String
            Get
                If mSheet IsNot Nothing AndAlso mSheet.ActiveCell Is Me AndAlso mSheet.mblnDirty Then Return mSheet.mstrEdit
                If NumEditor IsNot Nothing Then Return NumEditor.Format.fncFormat(mobjValue)
                Return If(mobjValue Is Nothing, "", CStr(mobjValue))
            End Get
            Set(s As String)
                If NumEditor Is Nothing Then
                    Value = s
                ElseIf IsNumeric(s) Then
                    Value = NumEditor.fncLimit(CDec(s))
                ElseIf s Is Nothing OrElse s.Trim = "" OrElse s.Trim = "-" Then
                    Value = 0D
                Else
                    Value = s
                End If
            End Set
        End Property

        Friend ReadOnly Property DisplayText As String
            Get
                If NumEditor IsNot Nothing Then Return NumEditor.DisplayFormat.fncFormat(mobjValue)
                Return Text
            End Get
        End Property

        Public Property Enabled As Boolean
            Get
                Return mblnEnabled
            End Get
            Set(v As Boolean)
                mblnEnabled = v
                If mSheet IsNot Nothing Then mSheet.subCellChanged(Me, False)
            End Set
        End Property

        Public Property ImeMode As ImeMode
            Get
                Return mimeMode
            End Get
            Set(v As ImeMode)
                mimeMode = v
                If mSheet IsNot Nothing AndAlso mSheet.ActiveCell Is Me Then mSheet.ImeMode = v
            End Set
        End Property
    End Class

    Public Class ColumnHeader
        Private ReadOnly mSheet As MultiRowSheet, mpos As Point
        Friend Sub New(sheet As MultiRowSheet, pos As Point)
            mSheet = sheet : mpos = pos
        End Sub
        Public Property Caption As String
            Get
                Dim s As String = ""
                mSheet.Template.mCaps.TryGetValue(mpos, s)
                Return s
            End Get
            Set(v As String)
                mSheet.Template.mCaps(mpos) = v
                mSheet.InvalidateColumn(mpos.X)
            End Set
        End Property
        Public ReadOnly Property Size As Size
            Get
                Return New Size(mSheet.Columns(mpos.X).Width, mSheet.ColumnHeadersHeight \ mSheet.Template.mintRows)
            End Get
        End Property
    End Class

    Public Class ColumnHeaders
        Private ReadOnly mSheet As MultiRowSheet
        Friend Sub New(sheet As MultiRowSheet)
            mSheet = sheet
        End Sub
        Default Public ReadOnly Property Item(column As Integer, row As Integer) As ColumnHeader
            Get
                Return New ColumnHeader(mSheet, New Point(column, row))
            End Get
        End Property
        Public Property AllowResize As DirectionMode
            Get
                Return If(mSheet.AllowUserToResizeColumns, DirectionMode.Horizontal, 0) Or If(mSheet.AllowUserToResizeRows, DirectionMode.Vertical, 0)
            End Get
            Set(v As DirectionMode)
                mSheet.AllowUserToResizeColumns = (v And DirectionMode.Horizontal) <> 0
                mSheet.AllowUserToResizeRows = (v And DirectionMode.Vertical) <> 0
            End Set
        End Property
    End Class

    Public Class RowHeaders
        Private ReadOnly mSheet As MultiRowSheet
        Public Property MaxMHeaders As Integer
        Friend Sub New(sheet As MultiRowSheet)
            mSheet = sheet
        End Sub
        ' The record's header; it has one column and shows the caption in the record's first row.
        Default Public ReadOnly Property Item(record As Integer, column As Integer, row As Integer) As Row
            Get
                Return mSheet.mRecs(record)
            End Get
        End Property
        Public Function GetColumnWidth(column As Integer) As Integer
            Return If(mSheet.RowHeadersVisible, mSheet.RowHeadersWidth, 0)
        End Function
    End Class

    Public Class RowFooters
        Public Property MaxMFooters As Integer
    End Class

    Public Class Shortcuts
        Private ReadOnly mDic As New Dictionary(Of Keys, MKeyAction())
        Public Sub Add(key As Keys, actions As MKeyAction())
            mDic(key) = actions
        End Sub
        Public Sub Add(key As Keys, actions As Integer())
            mDic(key) = Array.ConvertAll(actions, Function(i) CType(i, MKeyAction))
        End Sub
        Friend Function fncGet(key As Keys) As MKeyAction()
            Dim a As MKeyAction() = Nothing
            mDic.TryGetValue(key, a)
            Return a
        End Function
    End Class

    Public Enum MKeyAction
        PrevContent = 1     ' drop the typed text of the current cell
        ActiveCellTop = 2   ' first enterable cell of the current record
        CellHome = 3        ' first enterable cell of the first record
        LastMRow = 4        ' first enterable cell of the last record
        MoveNext = 22       ' next enterable cell, on into the next record
    End Enum

    Public Enum EditType
        Button      ' check boxes only
        Change      ' typing edits the cells
        Delete      ' read only
    End Enum

    Public Enum MoveStatus
        ClickMove   ' mouse click
        CancelMove  ' key action (Enter and the shortcuts)
        ForceMove   ' requested by code
        ArrowMove   ' arrow keys
    End Enum

    Public Enum CellNotifyEvents
        Click
        CheckBoxClick
    End Enum

    <Flags>
    Public Enum DirectionMode
        None = 0
        Horizontal = 1
        Vertical = 2
        Both = 3
    End Enum

    Public Enum VScrollUnit
        Row
        Record
    End Enum

    Public Class MCellNotifyEventArgs
        Inherits EventArgs
        Public ReadOnly Property Name As CellNotifyEvents
        Friend Sub New(n As CellNotifyEvents)
            Name = n
        End Sub
    End Class

    Public Class MEnterEditEventArgs
        Inherits EventArgs
    End Class

    Public Class MLeaveCellEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property MoveStatus As MoveStatus
        Friend Sub New(st As MoveStatus)
            MoveStatus = st
        End Sub
    End Class

    Public Class MRowInsertedEventArgs
        Inherits EventArgs
        Public ReadOnly Property MRowIndex As Integer
        Friend Sub New(intIndex As Integer)
            MRowIndex = intIndex
        End Sub
    End Class

End Namespace

Namespace GrapeCity.Win.ElTabelle.Editors

    Public Class NumberFormat
        Private ReadOnly mstrPattern, mstrPosPre, mstrPosSuf, mstrNegPre, mstrNegSuf, mstrZero, mstrNull As String
        Public Sub New(pattern As String, positivePrefix As String, positiveSuffix As String,
                       negativePrefix As String, negativeSuffix As String, zero As String, null As String)
            mstrPattern = pattern : mstrPosPre = positivePrefix : mstrPosSuf = positiveSuffix
            mstrNegPre = negativePrefix : mstrNegSuf = negativeSuffix : mstrZero = zero : mstrNull = null
        End Sub
        Friend ReadOnly Property HasDecimals As Boolean
            Get
                Return mstrPattern.Contains(".")
            End Get
        End Property
        Friend Function fncFormat(v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) OrElse (TypeOf v Is String AndAlso CStr(v) = "") Then Return mstrNull
            If Not IsNumeric(v) Then Return CStr(v)
            Dim d As Decimal = CDec(v)
            If d = 0 AndAlso mstrZero <> "" Then Return mstrZero
            If d < 0 Then Return If(mstrNegPre & mstrNegSuf = "", "-", mstrNegPre) & (-d).ToString(mstrPattern) & mstrNegSuf
            Return mstrPosPre & d.ToString(mstrPattern) & mstrPosSuf
        End Function
    End Class

    Public Class NumberEditor
        Public Property SpinOnKeys As Boolean = True
        Public Property Format As New NumberFormat("0.####", "", "", "", "", "0", "0")
        Public Property DisplayFormat As New NumberFormat("0.####", "", "", "", "", "0", "0")
        Public Property MaxValue As Decimal = 99999999999999D
        Public Property MinValue As Decimal = -99999999999999D

        ' Whether typed text may stand in the cell: digits, a leading minus when negatives are allowed,
        ' one decimal point when the edit format has decimals, and not above MaxValue.
        Friend Function fncAccept(s As String) As Boolean
            Dim strPat As String = "^" & If(MinValue < 0, "-?", "") & "\d*" & If(Format.HasDecimals, "(\.\d*)?", "") & "$"
            If Not Text.RegularExpressions.Regex.IsMatch(s, strPat) Then Return False
            Return Not IsNumeric(s) OrElse CDec(s) <= MaxValue
        End Function

        Friend Function fncLimit(d As Decimal) As Decimal
            Return Math.Min(MaxValue, Math.Max(MinValue, d))
        End Function
    End Class

End Namespace
