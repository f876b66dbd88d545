' Stand-in for DataDynamics ActiveReports: the viewer's toolbar (tools shown on a WinForms ToolStrip).
Namespace DataDynamics.ActiveReports.Toolbar

    Public Enum ButtonStyle
        Text
        Icon
        TextAndIcon
    End Enum

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Tool As Tool
        Public Sub New(tool As Tool)
            Me.Tool = tool
        End Sub
    End Class

    Public MustInherit Class Tool
        Private mCaption As String = "", mTip As String = "", mImage As Integer = -1, mStyle As ButtonStyle
        Friend Event Changed(t As Tool)
        Public Property Id As Integer

        Public Property Caption As String
            Get
                Return mCaption
            End Get
            Set(value As String)
                mCaption = value
                OnChanged()
            End Set
        End Property

        Public Property ToolTip As String
            Get
                Return mTip
            End Get
            Set(value As String)
                mTip = value
                OnChanged()
            End Set
        End Property

        Public Property ImageIndex As Integer
            Get
                Return mImage
            End Get
            Set(value As Integer)
                mImage = value
                OnChanged()
            End Set
        End Property

        Public Property ButtonStyle As ButtonStyle
            Get
                Return mStyle
            End Get
            Set(value As ButtonStyle)
                mStyle = value
                OnChanged()
            End Set
        End Property

        Protected Sub OnChanged()
            RaiseEvent Changed(Me)
        End Sub

        Friend MustOverride Function CreateItem() As ToolStripItem

        Friend Overridable Sub UpdateItem(item As ToolStripItem, images As ImageList)
            item.Text = Caption
            item.ToolTipText = ToolTip
            item.Image = If(ImageIndex >= 0 AndAlso ImageIndex < images.Images.Count, images.Images(ImageIndex), Nothing)
            item.DisplayStyle = If(ButtonStyle = ButtonStyle.Text, ToolStripItemDisplayStyle.Text, If(ButtonStyle = ButtonStyle.Icon, ToolStripItemDisplayStyle.Image, ToolStripItemDisplayStyle.ImageAndText))
            ' Mono leaves the image out of an item's preferred width, so icon and text get their width here
            item.AutoSize = item.Image Is Nothing OrElse item.DisplayStyle <> ToolStripItemDisplayStyle.ImageAndText
            If Not item.AutoSize Then item.Width = TextRenderer.MeasureText(Caption, item.Font).Width + item.Image.Width + 16
        End Sub
    End Class

    Public Class Button
        Inherits Tool
        Friend Overrides Function CreateItem() As ToolStripItem
            Return New ToolStripButton
        End Function
    End Class

    Public Class CheckButton
        Inherits Button
        Private mCheck As CheckState
        Public Property CheckState As CheckState
            Get
                Return mCheck
            End Get
            Set(value As CheckState)
                mCheck = value
                OnChanged()
            End Set
        End Property
        Friend Overrides Sub UpdateItem(item As ToolStripItem, images As ImageList)
            MyBase.UpdateItem(item, images)
            CType(item, ToolStripButton).CheckState = mCheck
        End Sub
    End Class

    Public Class Separator
        Inherits Tool
        Friend Overrides Function CreateItem() As ToolStripItem
            Return New ToolStripSeparator
        End Function
        Friend Overrides Sub UpdateItem(item As ToolStripItem, images As ImageList)
        End Sub
    End Class

    Public Class Label
        Inherits Tool
        Friend Overrides Function CreateItem() As ToolStripItem
            Return New ToolStripLabel
        End Function
    End Class

    ' A text box; Enter passes its text on as the Caption and clicks the tool.
    Public Class EditBox
        Inherits Tool
        Friend Overrides Function CreateItem() As ToolStripItem
            Return New ToolStripTextBox With {.Width = 40, .TextBoxTextAlign = HorizontalAlignment.Right}
        End Function
        Friend Overrides Sub UpdateItem(item As ToolStripItem, images As ImageList)
            item.Text = Caption
            item.ToolTipText = ToolTip
        End Sub
    End Class

    Public Class ToolsCollection
        Inherits Collection(Of Tool)
        Private ReadOnly mBar As Toolbar
        Friend Sub New(bar As Toolbar)
            mBar = bar
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As Tool)
            MyBase.InsertItem(index, item)
            AddHandler item.Changed, AddressOf mBar.ToolChanged
            mBar.Rebuild()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            RemoveHandler Me(index).Changed, AddressOf mBar.ToolChanged
            MyBase.RemoveItem(index)
            mBar.Rebuild()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As Tool)
            RemoveHandler Me(index).Changed, AddressOf mBar.ToolChanged
            MyBase.SetItem(index, item)
            AddHandler item.Changed, AddressOf mBar.ToolChanged
            mBar.Rebuild()
        End Sub
        Protected Overrides Sub ClearItems()
            For Each t In Me
                RemoveHandler t.Changed, AddressOf mBar.ToolChanged
            Next
            MyBase.ClearItems()
            mBar.Rebuild()
        End Sub
    End Class

    Public Class Toolbar
        Friend ReadOnly Strip As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Top, .LayoutStyle = ToolStripLayoutStyle.Flow}
        Private ReadOnly mItems As New Dictionary(Of Tool, ToolStripItem)
        Friend Event Pressed(t As Tool)
        Public ReadOnly Property Tools As ToolsCollection
        Public ReadOnly Property Images As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(16, 16)}

        Friend Sub New()
            Tools = New ToolsCollection(Me)
        End Sub

        Public Property Font As Font
            Get
                Return Strip.Font
            End Get
            Set(value As Font)
                Strip.Font = value
                Rebuild()
            End Set
        End Property

        Friend Sub Rebuild()
            Strip.Items.Clear()
            mItems.Clear()
            For Each t In Tools
                Dim item = t.CreateItem(), tool = t
                Strip.Items.Add(item)
                t.UpdateItem(item, Images)
                If TypeOf item Is ToolStripTextBox Then
                    AddHandler CType(item, ToolStripTextBox).KeyDown,
                        Sub(s, e)
                            If e.KeyCode <> Keys.Enter Then Return
                            e.SuppressKeyPress = True
                            tool.Caption = item.Text
                            RaiseEvent Pressed(tool)
                        End Sub
                Else
                    AddHandler item.Click, Sub() Click(tool)
                End If
                mItems(t) = item
            Next
        End Sub

        Private Sub Click(t As Tool)
            Dim cb = TryCast(t, CheckButton)
            If cb IsNot Nothing Then cb.CheckState = If(cb.CheckState = CheckState.Checked, CheckState.Unchecked, CheckState.Checked)
            RaiseEvent Pressed(t)
        End Sub

        Friend Sub ToolChanged(t As Tool)
            Dim item As ToolStripItem = Nothing
            If mItems.TryGetValue(t, item) Then t.UpdateItem(item, Images)
        End Sub
    End Class
End Namespace
