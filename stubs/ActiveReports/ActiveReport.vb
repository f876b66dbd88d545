' Stand-in for DataDynamics ActiveReports: the report engine (ActiveReport, sections, controls, fields).
' LoadLayout reads our own plain XML layout (.rpx); Run reads the records, breaks groups and pages and
' draws the pages into Document.Pages. Positions are in inches, as in ActiveReports.
Imports DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports

    Public Enum GroupKeepTogether
        None
        FirstDetail
        All
    End Enum

    Public Enum NewPage
        None
        Before
        After
    End Enum

    Public Enum RepeatStyle
        None
        All
        OnPageIncludeNoDetail
    End Enum

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    Public Enum SummaryType
        None
        SubTotal
        PageCount
    End Enum

    '---------------- controls ----------------
    Public MustInherit Class ARControl
        Public Property Name As String
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property LineWeight As Single = 1
        Friend Overridable ReadOnly Property Shown As String
            Get
                Return ""
            End Get
        End Property
        Friend MustOverride Function ToItem(txt As String, dx As Single, dy As Single) As PageItem
    End Class

    Public Class Label
        Inherits ARControl
        Public Overridable Property Text As String = ""
        Public Property Font As Font
        Friend Align As StringAlignment = StringAlignment.Near
        Friend Overrides ReadOnly Property Shown As String
            Get
                Return Text
            End Get
        End Property
        Friend Overrides Function ToItem(txt As String, dx As Single, dy As Single) As PageItem
            Return New PageItem With {.Kind = 0, .X = dx + Left, .Y = dy + Top, .W = Width, .H = Height, .Text = txt, .Font = Font, .Align = Align}
        End Function
    End Class

    Public Class TextBox
        Inherits Label
        Private mValue As Object
        Private mText As String = ""
        Public Property DataField As String = ""
        Public Property OutputFormat As String = ""
        Public Property SummaryGroup As String = ""
        Public Property SummaryRunning As SummaryRunning
        Public Property SummaryType As SummaryType
        Public Property Value As Object
            Get
                Return mValue
            End Get
            Set(value As Object)
                mValue = value
                If value Is Nothing OrElse IsDBNull(value) Then
                    mText = ""
                ElseIf OutputFormat <> "" AndAlso (IsNumeric(value) OrElse TypeOf value Is Date) Then
                    mText = Strings.Format(value, OutputFormat)
                Else
                    mText = CStr(value)
                End If
            End Set
        End Property
        Public Overrides Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = value
                mValue = value
            End Set
        End Property
    End Class

    Public Class Line
        Inherits ARControl
        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        Friend Overrides Function ToItem(txt As String, dx As Single, dy As Single) As PageItem
            ' a line keeps its end point in W, H
            Return New PageItem With {.Kind = 1, .X = dx + X1, .Y = dy + Y1, .W = dx + X2, .H = dy + Y2, .Weight = LineWeight}
        End Function
    End Class

    Public Class Shape
        Inherits ARControl
        ''' <summary>
        ''' Every Shape becomes a plain box (Kind 2). This stub has no Style property, so LoadLayout
        ''' skips a Style attribute and an ellipse or rounded shape still draws as a rectangle. In
        ''' ActiveReports, by contrast, a Shape takes its outline from its Style.
        ''' </summary>
        Friend Overrides Function ToItem(txt As String, dx As Single, dy As Single) As PageItem
            Return New PageItem With {.Kind = 2, .X = dx + Left, .Y = dy + Top, .W = Width, .H = Height, .Weight = LineWeight}
        End Function
    End Class

    Public Class ControlCollection
        Inherits Collection(Of ARControl)
    End Class

    '---------------- sections ----------------
    Public Class Section
        Public Property Name As String
        Public Property Height As Single
        Public Property NewPage As NewPage
        Public ReadOnly Property Controls As New ControlCollection
        Public Event Format As EventHandler
        Public Event BeforePrint As EventHandler
        Public Event AfterPrint As EventHandler
        Friend Sub Raise(n As Integer)
            Select Case n
                Case 0 : RaiseEvent Format(Me, EventArgs.Empty)
                Case 1 : RaiseEvent BeforePrint(Me, EventArgs.Empty)
                Case Else : RaiseEvent AfterPrint(Me, EventArgs.Empty)
            End Select
        End Sub
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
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

    Public Class GroupHeader
        Inherits Section
        Public Property DataField As String = ""
        Public Property GroupKeepTogether As GroupKeepTogether
        ' sections never split across pages here, so a header is always kept together
        Public Property KeepTogether As Boolean
        Public Property RepeatStyle As RepeatStyle
    End Class

    Public Class SectionCollection
        Inherits KeyedCollection(Of String, Section)
        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub
        Protected Overrides Function GetKeyForItem(item As Section) As String
            Return item.Name
        End Function
    End Class

    '---------------- fields ----------------
    Public Class Field
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Inherits KeyedCollection(Of String, Field)
        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub
        Protected Overrides Function GetKeyForItem(item As Field) As String
            Return item.Name
        End Function
        Public Overloads Function Add(name As String) As Field
            If Contains(name) Then Return Me(name)
            Dim f As New Field With {.Name = name}
            MyBase.Add(f)
            Return f
        End Function
    End Class

    '---------------- the report ----------------
    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean
        End Class
        Public Delegate Sub FetchEventHandler(sender As Object, eArgs As FetchEventArgs)

        Public Event DataInitialize As EventHandler
        Public Event FetchData As FetchEventHandler

        Public ReadOnly Property Sections As New SectionCollection
        Public ReadOnly Property Fields As New FieldCollection
        Public Property DataSource As Object
        Public ReadOnly Property Document As New Global.DataDynamics.ActiveReports.Document.Document

        Private mPW, mPH, mML, mMT, mMB As Single
        ' state of one pass of Run
        Private mHs As List(Of GroupHeader), mFs As List(Of GroupFooter)
        Private mPages As List(Of Page), mPage As Page
        Private mY As Single, mBody, mBreak As Boolean
        Private mOpen As Integer, mInst() As Integer, mSnap() As List(Of Tuple(Of ARControl, String, Boolean))
        Private mSpan As Dictionary(Of String, Integer), mTotals As Dictionary(Of String, Integer)
        Private mSums As Dictionary(Of TextBox, Decimal), mRec As Dictionary(Of String, Object)

        Public Sub LoadLayout(t As Type, resourceName As String)
            Dim x As New Xml.XmlDocument
            Using s = t.Assembly.GetManifestResourceStream(resourceName)
                If s Is Nothing Then Throw New ArgumentException("layout resource not found: " & resourceName)
                x.Load(s)
            End Using
            Dim r = x.DocumentElement
            mPW = Num(r, "PaperWidth") : mPH = Num(r, "PaperHeight")
            mML = Num(r, "MarginLeft") : mMT = Num(r, "MarginTop") : mMB = Num(r, "MarginBottom")
            Dim fn = r.GetAttribute("FontName"), fs = Num(r, "FontSize")
            Sections.Clear()
            For Each se As Xml.XmlElement In r.SelectNodes("*")
                Dim sec = CType(Make(se.Name), Section)
                sec.Name = se.GetAttribute("Name")
                sec.Height = Num(se, "Height")
                For Each ce As Xml.XmlElement In se.SelectNodes("*")
                    Dim c = CType(Make(ce.Name), ARControl)
                    If TypeOf c Is Label Then
                        Dim l = CType(c, Label)
                        l.Font = New Font(fn, If(ce.HasAttribute("FontSize"), Num(ce, "FontSize"), fs), If(ce.GetAttribute("Bold") = "True", FontStyle.Bold, FontStyle.Regular))
                        l.Align = If(ce.GetAttribute("Align") = "Center", StringAlignment.Center, If(ce.GetAttribute("Align") = "Right", StringAlignment.Far, StringAlignment.Near))
                    End If
                    For Each a As Xml.XmlAttribute In ce.Attributes
                        Dim p = c.GetType().GetProperty(a.Name)
                        If p Is Nothing Then Continue For
                        p.SetValue(c, If(p.PropertyType.IsEnum, [Enum].Parse(p.PropertyType, a.Value), Convert.ChangeType(a.Value, p.PropertyType, Globalization.CultureInfo.InvariantCulture)))
                    Next
                    sec.Controls.Add(c)
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function Make(typeName As String) As Object
            Return Activator.CreateInstance(GetType(Section).Assembly.GetType("DataDynamics.ActiveReports." & typeName, True))
        End Function

        Private Shared Function Num(e As Xml.XmlElement, n As String) As Single
            Return If(e.HasAttribute(n), Single.Parse(e.GetAttribute(n), Globalization.CultureInfo.InvariantCulture), 0)
        End Function

        ' Pass 1 learns how many pages each group takes; pass 2 lays out again with those totals known.
        Public Sub Run()
            mTotals = Nothing
            For pass = 1 To 2
                mTotals = RunPass()
            Next
            Document.Pages.Clear()
            For Each p In mPages
                Document.Pages.Add(p)
            Next
        End Sub

        Private Function RunPass() As Dictionary(Of String, Integer)
            mHs = Sections.OfType(Of GroupHeader).ToList()
            mFs = Sections.OfType(Of GroupFooter).Reverse().ToList()
            mPages = New List(Of Page) : mPage = Nothing : mBreak = False : mOpen = 0
            ReDim mInst(mHs.Count) : ReDim mSnap(mHs.Count)
            mSpan = New Dictionary(Of String, Integer) : mRec = Nothing
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Dim recs = Fetch()
            mSums = New Dictionary(Of TextBox, Decimal)
            For Each tb In Sections.SelectMany(Function(s) s.Controls).OfType(Of TextBox)().Where(Function(t) t.SummaryType = SummaryType.SubTotal)
                mSums(tb) = 0
            Next
            Dim det = Sections.OfType(Of Detail).First(), n = mHs.Count
            mRec = recs.FirstOrDefault()
            Place(Sections.OfType(Of ReportHeader).FirstOrDefault())
            For r = 0 To recs.Count - 1
                Dim b = If(r = 0, 0, BreakLevel(recs(r - 1), recs(r)))
                For k = mOpen - 1 To b Step -1
                    Place(mFs(k))
                    mOpen = k
                Next
                mRec = recs(r)
                For k = b To n - 1
                    Place(mHs(k), k, KeepHeight(k, recs, r))
                Next
                For Each tb In mSums.Keys.ToList()
                    Dim v As Object = Nothing
                    If mRec.TryGetValue(tb.DataField, v) AndAlso IsNumeric(v) Then mSums(tb) += CDec(v)
                Next
                Place(det)
            Next
            For k = mOpen - 1 To 0 Step -1
                Place(mFs(k))
                mOpen = k
            Next
            Place(Sections.OfType(Of ReportFooter).FirstOrDefault())
            ClosePage()
            Dim res As New Dictionary(Of String, Integer) From {{"", mPages.Count}}
            For Each kv In mSpan.Where(Function(x) x.Key.EndsWith("<"))
                res(kv.Key.TrimEnd("<"c)) = mSpan(kv.Key.TrimEnd("<"c) & ">") - kv.Value + 1
            Next
            Return res
        End Function

        ' Each record is the Fields after FetchData: bound fields take the DataSource row first.
        Private Function Fetch() As List(Of Dictionary(Of String, Object))
            Dim t = TryCast(DataSource, DataTable), l As New List(Of Dictionary(Of String, Object))
            If t IsNot Nothing Then
                For Each c As DataColumn In t.Columns
                    Fields.Add(c.ColumnName)
                Next
            End If
            Do
                If t IsNot Nothing Then
                    If l.Count >= t.Rows.Count Then Exit Do
                    For Each c As DataColumn In t.Columns
                        Fields(c.ColumnName).Value = t.Rows(l.Count)(c)
                    Next
                ElseIf FetchDataEvent Is Nothing Then
                    Exit Do
                End If
                Dim e As New FetchEventArgs
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                l.Add(Fields.ToDictionary(Function(f) f.Name, Function(f) f.Value, StringComparer.OrdinalIgnoreCase))
            Loop
            Return l
        End Function

        Private Function FieldOf(rec As Dictionary(Of String, Object), name As String) As Object
            Dim v As Object = Nothing
            rec.TryGetValue(name, v)
            Return v
        End Function

        ' The outermost group whose DataField changes between two records, or the group count.
        Private Function BreakLevel(a As Dictionary(Of String, Object), b As Dictionary(Of String, Object)) As Integer
            For k = 0 To mHs.Count - 1
                If mHs(k).DataField <> "" AndAlso Not Equals(FieldOf(a, mHs(k).DataField), FieldOf(b, mHs(k).DataField)) Then Return k
            Next
            Return mHs.Count
        End Function

        Private Function KeepHeight(k As Integer, recs As List(Of Dictionary(Of String, Object)), r As Integer) As Single
            Dim g = mHs(k).GroupKeepTogether, n = mHs.Count
            If g = GroupKeepTogether.None Then Return mHs(k).Height
            Dim h = Sections.OfType(Of Detail).First().Height
            For j = k To n - 1
                h += mHs(j).Height
            Next
            If g = GroupKeepTogether.FirstDetail Then Return h
            For rr = r + 1 To recs.Count - 1
                Dim b = BreakLevel(recs(rr - 1), recs(rr))
                If b <= k Then Exit For
                For j = b To n - 1
                    h += mHs(j).Height + mFs(j).Height
                Next
                h += Sections.OfType(Of Detail).First().Height
            Next
            For j = k To n - 1
                h += mFs(j).Height
            Next
            Return h
        End Function

        Private ReadOnly Property Bottom As Single
            Get
                Return mPH - mMB - If(Sections.OfType(Of PageFooter).FirstOrDefault()?.Height, 0)
            End Get
        End Property

        ' Lays one body section: Format, page break as needed, BeforePrint, drawing, AfterPrint.
        Private Sub Place(s As Section, Optional openK As Integer = -1, Optional need As Single = -1)
            If s Is Nothing Then Return
            Bind(s)
            s.Raise(0)
            If need < 0 Then need = s.Height
            Dim top = mMT + If(Sections.OfType(Of PageHeader).FirstOrDefault()?.Height, 0)
            If mPage Is Nothing OrElse mBreak OrElse (mBody AndAlso (s.NewPage = NewPage.Before OrElse mY + s.Height > Bottom OrElse (mY + need > Bottom AndAlso top + need <= Bottom))) Then
                StartPage(TypeOf s Is GroupFooter)
            End If
            If openK >= 0 Then
                mOpen = openK + 1
                mInst(openK) += 1
                For Each tb In mSums.Keys.ToList()
                    If tb.SummaryGroup = s.Name Then mSums(tb) = 0
                Next
            End If
            Dim snap = Emit(s, mY)
            If openK >= 0 Then mSnap(openK) = snap
            mY += s.Height
            If s.Height > 0 Then mBody = True
            If s.NewPage = NewPage.After Then mBreak = True
        End Sub

        Private Sub StartPage(footerNext As Boolean)
            ClosePage()
            mPage = New Page(mPW, mPH)
            mPages.Add(mPage)
            mY = mMT : mBody = False : mBreak = False
            Dim ph = Sections.OfType(Of PageHeader).FirstOrDefault()
            If ph IsNot Nothing Then
                Bind(ph)
                ph.Raise(0)
                Emit(ph, mY)
                mY += ph.Height
            End If
            ' headers of the groups still open are repeated as their RepeatStyle says
            For k = 0 To mOpen - 1
                If mHs(k).RepeatStyle = RepeatStyle.OnPageIncludeNoDetail OrElse (mHs(k).RepeatStyle = RepeatStyle.All AndAlso Not footerNext) Then
                    Touch()
                    Draw(mSnap(k), mY)
                    mY += mHs(k).Height
                End If
            Next
        End Sub

        Private Sub ClosePage()
            Dim pf = Sections.OfType(Of PageFooter).FirstOrDefault()
            If mPage Is Nothing OrElse pf Is Nothing Then Return
            Bind(pf)
            pf.Raise(0)
            Emit(pf, Bottom)
        End Sub

        Private Sub Bind(s As Section)
            For Each tb In s.Controls.OfType(Of TextBox)()
                If tb.SummaryType = SummaryType.SubTotal Then
                    tb.Value = mSums(tb)
                ElseIf tb.SummaryType = SummaryType.None AndAlso tb.DataField <> "" AndAlso mRec IsNot Nothing AndAlso mRec.ContainsKey(tb.DataField) Then
                    tb.Value = mRec(tb.DataField)
                End If
            Next
        End Sub

        Private Function Emit(s As Section, y As Single) As List(Of Tuple(Of ARControl, String, Boolean))
            Touch()
            For Each tb In s.Controls.OfType(Of TextBox)().Where(Function(t) t.SummaryType = SummaryType.PageCount)
                tb.Value = PageCount(tb)
            Next
            s.Raise(1)
            Dim snap = s.Controls.Select(Function(c) Tuple.Create(c, c.Shown, c.Visible)).ToList()
            Draw(snap, y)
            s.Raise(2)
            Return snap
        End Function

        Private Sub Draw(snap As List(Of Tuple(Of ARControl, String, Boolean)), y As Single)
            For Each st In snap
                Dim tb = TryCast(st.Item1, TextBox)
                If st.Item3 Then mPage.Items.Add(st.Item1.ToItem(If(tb IsNot Nothing AndAlso tb.SummaryType = SummaryType.PageCount, CStr(PageCount(tb)), st.Item2), mML, y))
            Next
        End Sub

        ' Marks the current page in the page span ("k:inst<" first, "k:inst>" last) of every open group.
        Private Sub Touch()
            For k = 0 To mOpen - 1
                Dim key = k & ":" & mInst(k)
                If Not mSpan.ContainsKey(key & "<") Then mSpan(key & "<") = mPages.Count
                mSpan(key & ">") = mPages.Count
            Next
        End Sub

        Private Function PageCount(tb As TextBox) As Integer
            Dim cur = mPages.Count, key = "", first = 1
            If tb.SummaryGroup <> "" Then
                Dim k = mHs.FindIndex(Function(h) String.Equals(h.Name, tb.SummaryGroup, StringComparison.OrdinalIgnoreCase))
                key = k & ":" & mInst(k)
                If Not mSpan.TryGetValue(key & "<", first) Then first = cur
            End If
            If tb.SummaryRunning = SummaryRunning.None AndAlso mTotals IsNot Nothing AndAlso mTotals.ContainsKey(key) Then Return mTotals(key)
            Return cur - first + 1
        End Function
    End Class
End Namespace
