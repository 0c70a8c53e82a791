' Stand-in for DevExpress (not served by any registry here): bars as tool strips, pop-up menus as context menus, item shortcuts.
Imports DevExpress.Utils

Namespace DevExpress.XtraBars
    Public Enum BarDockStyle
        None
        Top
    End Enum

    Public Enum BarItemPaintStyle
        [Default]
        CaptionGlyph
    End Enum

    Public Enum BarLinkUserDefines
        None
        PaintStyle
    End Enum

    Public Class BarShortcut
        Public Sub New(key As Keys)
            Me.Key = key
        End Sub

        Public ReadOnly Property Key As Keys

        Public Overrides Function ToString() As String
            Return New KeysConverter().ConvertToString(Key)
        End Function
    End Class

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As BarItem
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class BarItem
        Inherits Component
        Private baslik As String = ""
        Private etkin As Boolean = True
        ''' <summary>The tool strip buttons that show this item.</summary>
        Friend ReadOnly Gorunumler As New List(Of ToolStripItem)
        Public Event ItemClick As ItemClickEventHandler

        Public Property Id As Integer
        Public Property Name As String
        Public Property Tag As Object
        Public Property ItemShortcut As BarShortcut
        Public ReadOnly Property ImageOptions As New ImageOptions

        Public Property Caption As String
            Get
                Return baslik
            End Get
            Set(value As String)
                baslik = If(value, "")
                For Each g In Gorunumler
                    g.Text = baslik
                Next
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return etkin
            End Get
            Set(value As Boolean)
                etkin = value
                For Each g In Gorunumler
                    g.Enabled = value
                Next
            End Set
        End Property

        ''' <summary>Clicks the item as the user would; a disabled item does nothing.</summary>
        Public Sub PerformClick()
            If etkin Then RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub

        Friend Function Olustur(menude As Boolean) As ToolStripItem
            Dim g As ToolStripItem = If(menude, New ToolStripMenuItem(baslik), New ToolStripButton(baslik))
            g.Image = ImageOptions.Image
            g.Enabled = etkin
            g.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            If ItemShortcut IsNot Nothing Then g.ToolTipText = baslik & " (" & ItemShortcut.ToString() & ")"
            AddHandler g.Click, Sub() PerformClick()
            If Not menude Then Gorunumler.Add(g)
            Return g
        End Function
    End Class

    Public Class BarButtonItem
        Inherits BarItem
    End Class

    Public Class LinkPersistInfo
        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub

        Public Sub New(userDefine As BarLinkUserDefines, item As BarItem, paintStyle As BarItemPaintStyle)
            Me.Item = item
        End Sub

        ''' <summary>
        ''' This stub keeps only the item and BeginGroup from the link arguments and ignores
        ''' visible, width, image, key tip and paint style, whereas DevExpress applies them to the
        ''' link.
        ''' </summary>
        Public Sub New(userDefine As BarLinkUserDefines, item As BarItem, keyTip As String, beginGroup As Boolean, visible As Boolean,
                       mostRecentlyUsed As Boolean, width As Integer, image As Image, paintStyle As BarItemPaintStyle)
            Me.Item = item
            Me.BeginGroup = beginGroup
        End Sub

        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property BeginGroup As Boolean

        Friend Shared Sub Doldur(hedef As ToolStripItemCollection, linkler As List(Of LinkPersistInfo), menude As Boolean)
            For Each l In linkler
                If l.BeginGroup AndAlso hedef.Count > 0 Then hedef.Add(New ToolStripSeparator)
                hedef.Add(l.Item.Olustur(menude))
            Next
        End Sub
    End Class

    Public Class BarOptions
        Public Property DrawBorder As Boolean
        Public Property DrawDragBorder As Boolean
        Public Property MultiLine As Boolean
        Public Property UseWholeRow As Boolean
    End Class

    Public Class Bar
        Inherits Component
        Public Property BarName As String
        Public Property Text As String
        Public Property DockCol As Integer
        Public Property DockRow As Integer
        Public Property DockStyle As BarDockStyle
        Public ReadOnly Property OptionsBar As New BarOptions
        Public ReadOnly Property LinksPersistInfo As New List(Of LinkPersistInfo)
    End Class

    ''' <summary>The strip of the form's edge that holds the bars docked there.</summary>
    Public Class BarDockControl
        Inherits Panel
        Public Property Manager As BarManager
    End Class

    Public Class PopupMenu
        Inherits Component
        Implements ISupportInitialize
        ''' <summary>The context menu that shows this pop-up menu's links.</summary>
        Friend ReadOnly Menu As New ContextMenuStrip

        Public Sub New()
            AddHandler Menu.Opening, Sub() Kur()
        End Sub

        Public Sub New(container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        Public Property Name As String
        Public Property Manager As BarManager
        Public ReadOnly Property LinksPersistInfo As New List(Of LinkPersistInfo)

        Private Sub Kur()
            Menu.Items.Clear()
            LinkPersistInfo.Doldur(Menu.Items, LinksPersistInfo, True)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Kur()
        End Sub
    End Class

    ''' <summary>Builds each bar as a tool strip in the dock control of its edge and runs the items' shortcuts for its form.</summary>
    Public Class BarManager
        Inherits Component
        Implements ISupportInitialize
        Private sahip As Control
        Private kuruldu As Boolean

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property Bars As New List(Of Bar)
        Public ReadOnly Property DockControls As New List(Of BarDockControl)
        Public ReadOnly Property Items As New List(Of BarItem)
        ''' <summary>
        ''' MainMenu gets no special treatment here and is built as a plain tool strip like the
        ''' other bars, unlike DevExpress, where the main menu bar shows its items as a menu.
        ''' </summary>
        Public Property MainMenu As Bar
        Public Property MaxItemId As Integer

        Public Property Form As Control
            Get
                Return sahip
            End Get
            Set(value As Control)
                Dim eski = TryCast(sahip, XtraEditors.XtraForm)
                If eski IsNot Nothing Then eski.Kisayollar.Remove(AddressOf KisayolIsle)
                sahip = value
                Dim yeni = TryCast(value, XtraEditors.XtraForm)
                If yeni IsNot Nothing Then yeni.Kisayollar.Add(AddressOf KisayolIsle)
            End Set
        End Property

        Private Function KisayolIsle(tus As Keys) As Boolean
            For Each i In Items
                If i.ItemShortcut IsNot Nothing AndAlso i.ItemShortcut.Key = tus AndAlso i.Enabled Then
                    i.PerformClick()
                    Return True
                End If
            Next
            Return False
        End Function

        Public Sub SetPopupContextMenu(control As Control, menu As PopupMenu)
            control.ContextMenuStrip = If(menu Is Nothing, Nothing, menu.Menu)
        End Sub

        ''' <summary>
        ''' Bars are built once, at EndInit, and only if Form is already set, so bars, links or
        ''' items added later are never shown, whereas the DevExpress bar manager updates its bars
        ''' as they change.
        ''' </summary>
        Private Sub Kur()
            If kuruldu OrElse sahip Is Nothing Then Return
            kuruldu = True
            For Each b In Bars
                Dim serit As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Fill, .Text = b.Text}
                LinkPersistInfo.Doldur(serit.Items, b.LinksPersistInfo, False)
                ' Every bar goes into the first top dock control whatever its DockStyle, DockRow
                ' or DockCol, unlike DevExpress, which docks each bar at the edge and position
                ' those values name.
                Dim yer = DockControls.FirstOrDefault(Function(d) d.Dock = DockStyle.Top)
                If yer Is Nothing Then
                    serit.Dock = DockStyle.Top
                    sahip.Controls.Add(serit)
                Else
                    yer.Controls.Add(serit)
                    yer.Height = serit.PreferredSize.Height
                End If
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Kur()
        End Sub
    End Class
End Namespace
