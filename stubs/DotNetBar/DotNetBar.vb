' Stands in for DevComponents' DotNetBar toolbar library, built on Windows Forms' own ToolStrip
' controls, with only the members that the program calls: a Bar shows its items in a row, a
' ButtonItem with sub-items opens a drop-down of them, and a DotNetBarManager raises ItemClick for
' every item of the bars added to it. Styles, dock sites and shortcuts are held and read back.

Public Enum eDockSide
    ''' <summary>
    ''' Items reach the screen through their Bar: adding to Bar.Items sets each item's owning bar
    ''' and rebuilds the whole ToolStrip, and adding to a ButtonItem's SubItems sets their parent
    ''' and refills that button's drop-down where it already shows one. BeginInit holds off building
    ''' until EndInit. Each item makes and keeps its own ToolStripItem, so later changes to Text,
    ''' Image, Checked or Enabled reach the shown control. A click raises the item's own Click, then
    ''' follows Parent links up to the top-level item to find its Bar, and through the Bar's Manager
    ''' raises ItemClick with the item as sender. A ControlContainerItem makes no ToolStripItem, so
    ''' the Bar docks its control beside the strip instead.
    ''' </summary>
    None
    Top
End Enum

Public Enum eDotNetBarStyle
    StyleManagerControlled
End Enum

Public Enum eButtonStyle
    [Default]
    ImageAndText
End Enum

Public Enum eImagePosition
    Left
    Top
End Enum

Public Enum eItemAlignment
    Near
    Far
End Enum

Public Enum eMenuVisibility
    VisibleAlways
End Enum

Public Enum eBarType
    Toolbar
    StatusBar
End Enum

Public Enum eBorderType
    None
    SingleLine
End Enum

Public Enum eShortcut
    F1
    CtrlA
    CtrlC
    CtrlV
    CtrlX
    CtrlY
    CtrlZ
    Del
    Ins
End Enum

Public Enum eStyle
    Metro
End Enum

Public Enum eCornerType
    Square
End Enum

''' <summary>The common base of the items that a Bar or a ButtonItem's drop-down shows.</summary>
Public MustInherit Class BaseItem

    Private itemParent As BaseItem
    Private itemText As String = ""

    Public Property Name As String = ""
    Friend Property OwnerBar As Bar
    ''' <summary>The ToolStrip item that shows this item, once its Bar or drop-down has made it.</summary>
    Friend Property ToolItem As ToolStripItem

    Public Property Text As String
        Get
            Return itemText
        End Get
        Set(value As String)
            itemText = value
            If ToolItem IsNot Nothing Then ToolItem.Text = value
        End Set
    End Property

    ''' <summary>The ButtonItem whose SubItems hold this item.</summary>
    Public ReadOnly Property Parent As BaseItem
        Get
            Return itemParent
        End Get
    End Property

    Friend Sub SetParent(value As BaseItem)
        itemParent = value
    End Sub

    Friend MustOverride Function CreateToolItem(inMenu As Boolean) As ToolStripItem

    ''' <summary>The Bar that shows this item, directly or through a drop-down.</summary>
    Friend Function RootBar() As Bar
        Dim item As BaseItem = Me
        Do While item.itemParent IsNot Nothing
            item = item.itemParent
        Loop
        Return item.OwnerBar
    End Function

    Public Event Click As EventHandler

    Friend Sub RaiseClick()
        RaiseEvent Click(Me, EventArgs.Empty)
        Dim bar As Bar = RootBar()
        If bar IsNot Nothing AndAlso bar.Manager IsNot Nothing Then bar.Manager.OnItemClick(Me)
    End Sub

End Class

''' <summary>A list of items; a ButtonItem's SubItems show in its drop-down.</summary>
Public Class SubItemsCollection
    Inherits Collections.ObjectModel.Collection(Of BaseItem)

    Private ReadOnly owner As BaseItem
    Private ReadOnly ownerBar As Bar

    Friend Sub New(owner As BaseItem, ownerBar As Bar)
        Me.owner = owner
        Me.ownerBar = ownerBar
    End Sub

    Public Sub AddRange(items As BaseItem())
        For Each item As BaseItem In items
            Add(item)
        Next
    End Sub

    Protected Overrides Sub InsertItem(index As Integer, item As BaseItem)
        MyBase.InsertItem(index, item)
        item.SetParent(owner)
        item.OwnerBar = ownerBar
        Changed()
    End Sub

    Protected Overrides Sub ClearItems()
        For Each item As BaseItem In Me
            item.SetParent(Nothing)
        Next
        MyBase.ClearItems()
        Changed()
    End Sub

    Private Sub Changed()
        If ownerBar IsNot Nothing Then ownerBar.RebuildItems()
        Dim dropDown = TryCast(If(owner Is Nothing, Nothing, owner.ToolItem), ToolStripDropDownItem)
        If dropDown IsNot Nothing Then ButtonItem.FillDropDown(dropDown, Me)
    End Sub

End Class

Public Class ButtonItem
    Inherits BaseItem

    Private itemImage As Image
    Private itemChecked As Boolean
    Private itemEnabled As Boolean = True

    Public Sub New()
        SubItems = New SubItemsCollection(Me, Nothing)
    End Sub

    Public Sub New(name As String, text As String)
        Me.New()
        Me.Name = name
        Me.Text = text
    End Sub

    Public ReadOnly Property SubItems As SubItemsCollection
    Public Property ButtonStyle As eButtonStyle
    Public Property ImagePosition As eImagePosition
    Public Property FixedSize As Size
    Public Property BeginGroup As Boolean
    Public Property AutoExpandOnClick As Boolean

    Public Property Image As Image
        Get
            Return itemImage
        End Get
        Set(value As Image)
            itemImage = value
            If ToolItem IsNot Nothing Then ToolItem.Image = value
        End Set
    End Property

    Public Property Checked As Boolean
        Get
            Return itemChecked
        End Get
        Set(value As Boolean)
            itemChecked = value
            If TypeOf ToolItem Is ToolStripButton Then CType(ToolItem, ToolStripButton).Checked = value
            If TypeOf ToolItem Is ToolStripMenuItem Then CType(ToolItem, ToolStripMenuItem).Checked = value
        End Set
    End Property

    Public Property Enabled As Boolean
        Get
            Return itemEnabled
        End Get
        Set(value As Boolean)
            itemEnabled = value
            If ToolItem IsNot Nothing Then ToolItem.Enabled = value
        End Set
    End Property

    ''' <summary>Redraws the item.</summary>
    Public Sub Refresh()
        If ToolItem IsNot Nothing Then ToolItem.Invalidate()
    End Sub

    Friend Overrides Function CreateToolItem(inMenu As Boolean) As ToolStripItem
        Dim item As ToolStripItem
        If inMenu Then
            item = New ToolStripMenuItem With {.Checked = itemChecked}
            AddHandler item.Click, Sub() RaiseClick()
        ElseIf AutoExpandOnClick OrElse SubItems.Count > 0 Then
            ' A click opens the drop-down of the sub-items and counts as a click on this item.
            item = New ToolStripDropDownButton With {.ShowDropDownArrow = False}
            AddHandler CType(item, ToolStripDropDownButton).DropDownOpening, Sub() RaiseClick()
        Else
            item = New ToolStripButton With {.Checked = itemChecked}
            AddHandler item.Click, Sub() RaiseClick()
        End If
        item.Name = Name
        item.Text = Text
        item.Image = itemImage
        item.Enabled = itemEnabled
        If ButtonStyle = eButtonStyle.ImageAndText AndAlso Not inMenu Then item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        If ImagePosition = eImagePosition.Top AndAlso Not inMenu Then item.TextImageRelation = TextImageRelation.ImageAboveText
        If Not FixedSize.IsEmpty AndAlso Not inMenu Then
            item.AutoSize = False
            item.Size = FixedSize
        End If
        ToolItem = item
        If TypeOf item Is ToolStripDropDownItem Then FillDropDown(CType(item, ToolStripDropDownItem), SubItems)
        Return item
    End Function

    Friend Shared Sub FillDropDown(dropDown As ToolStripDropDownItem, items As SubItemsCollection)
        dropDown.DropDownItems.Clear()
        For Each item As BaseItem In items
            dropDown.DropDownItems.Add(item.CreateToolItem(True))
        Next
    End Sub

End Class

Public Class LabelItem
    Inherits BaseItem

    Public Property BorderType As eBorderType
    ''' <summary>The label takes the rest of a status bar.</summary>
    Public Property Stretch As Boolean

    Friend Overrides Function CreateToolItem(inMenu As Boolean) As ToolStripItem
        Dim item As New ToolStripStatusLabel(Text) With {.Name = Name, .Spring = Stretch, .TextAlign = ContentAlignment.MiddleLeft}
        If BorderType = eBorderType.SingleLine Then item.BorderSides = ToolStripStatusLabelBorderSides.All
        ToolItem = item
        Return item
    End Function

End Class

''' <summary>Shows a control among a Bar's items.</summary>
Public Class ControlContainerItem
    Inherits BaseItem

    Public Property Control As Control
    Public Property AllowItemResize As Boolean
    Public Property ItemAlignment As eItemAlignment
    Public Property MenuVisibility As eMenuVisibility

    ''' <summary>Nothing: the Bar shows the control itself, docked at the near or far end.</summary>
    Friend Overrides Function CreateToolItem(inMenu As Boolean) As ToolStripItem
        Return Nothing
    End Function

End Class

''' <summary>A toolbar or status bar: its items in a row, on a ToolStrip that fills the bar.</summary>
Public Class Bar
    Inherits Panel
    Implements ComponentModel.ISupportInitialize

    Private initializing As Boolean
    Private strip As ToolStrip
    Private side As eDockSide

    Public Sub New()
        Items = New SubItemsCollection(Nothing, Me)
    End Sub

    Public ReadOnly Property Items As SubItemsCollection
    Public Property Stretch As Boolean
    Public Property Style As eDotNetBarStyle
    Public Property BarType As eBarType
    Public Property ItemSpacing As Integer
    Friend Property Manager As DotNetBarManager

    Public Property DockSide As eDockSide
        Get
            Return side
        End Get
        Set(value As eDockSide)
            side = value
            If value = eDockSide.Top Then Dock = DockStyle.Top
        End Set
    End Property

    Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        initializing = True
    End Sub

    Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        initializing = False
        RebuildItems()
    End Sub

    Friend Sub RebuildItems()
        If initializing Then Return
        If strip Is Nothing Then
            strip = If(BarType = eBarType.StatusBar, New StatusStrip With {.SizingGrip = False}, New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden})
            strip.Dock = DockStyle.Fill
            strip.AutoSize = False
            Controls.Add(strip)
        End If
        strip.Items.Clear()
        For Each item As BaseItem In Items
            If TypeOf item Is ButtonItem AndAlso CType(item, ButtonItem).BeginGroup Then strip.Items.Add(New ToolStripSeparator)
            Dim toolItem As ToolStripItem = item.CreateToolItem(False)
            If toolItem Is Nothing Then
                Dim container As ControlContainerItem = CType(item, ControlContainerItem)
                container.Control.Dock = If(container.ItemAlignment = eItemAlignment.Far, DockStyle.Right, DockStyle.Left)
                Controls.Add(container.Control)
                Continue For
            End If
            If ItemSpacing > 0 Then toolItem.Margin = New Padding(ItemSpacing, 0, 0, 0)
            strip.Items.Add(toolItem)
        Next
        ' Docked last, the strip fills what the bar's other docked controls leave.
        strip.BringToFront()
    End Sub

End Class

''' <summary>Raises ItemClick for every item of the bars added to it.</summary>
Public Class DotNetBarManager
    Inherits ComponentModel.Component

    Public Sub New()
        Bars = New BarCollection(Me)
    End Sub

    Public Sub New(container As ComponentModel.IContainer)
        Me.New()
        container.Add(Me)
    End Sub

    Public ReadOnly Property Bars As BarCollection
    Public ReadOnly Property AutoDispatchShortcuts As New List(Of eShortcut)
    Public Property BottomDockSite As DockSite
    Public Property LeftDockSite As DockSite
    Public Property RightDockSite As DockSite
    Public Property TopDockSite As DockSite
    Public Property ToolbarBottomDockSite As DockSite
    Public Property ToolbarLeftDockSite As DockSite
    Public Property ToolbarRightDockSite As DockSite
    Public Property ToolbarTopDockSite As DockSite
    Public Property EnableFullSizeDock As Boolean
    Public Property ParentForm As Form
    Public Property Style As eDotNetBarStyle

    Public Event ItemClick As EventHandler

    Friend Sub OnItemClick(item As BaseItem)
        RaiseEvent ItemClick(item, EventArgs.Empty)
    End Sub

    Public Class BarCollection
        Inherits Collections.ObjectModel.Collection(Of Bar)

        Private ReadOnly owner As DotNetBarManager

        Friend Sub New(owner As DotNetBarManager)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Bar)
            MyBase.InsertItem(index, item)
            item.Manager = owner
        End Sub
    End Class

End Class

Public Class DocumentDockContainer
End Class

Public Class DockSite
    Inherits Control

    Public Property DocumentDockContainer As DocumentDockContainer
End Class

Public Class StyleManager
    Inherits ComponentModel.Component

    Public Sub New(container As ComponentModel.IContainer)
        container.Add(Me)
    End Sub

    Public Property ManagerStyle As eStyle
    Public Property MetroColorParameters As Metro.ColorTables.MetroColorGeneratorParameters
End Class

Namespace Metro.ColorTables

    Public Class MetroColorGeneratorParameters
        Public ReadOnly Property CanvasColor As Color
        Public ReadOnly Property BaseColor As Color

        Public Sub New(canvasColor As Color, baseColor As Color)
            Me.CanvasColor = canvasColor
            Me.BaseColor = baseColor
        End Sub
    End Class

End Namespace

Namespace Controls

    Public Class ElementStyle
        Public Property CornerType As eCornerType
    End Class

    ''' <summary>An on/off switch: a click flips Value.</summary>
    Public Class SwitchButton
        Inherits Control

        Private switchValue As Boolean

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Style As eDotNetBarStyle

        Public Event ValueChanged As EventHandler

        Public Property Value As Boolean
            Get
                Return switchValue
            End Get
            Set(value As Boolean)
                If value = switchValue Then Return
                switchValue = value
                Invalidate()
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            Value = Not Value
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim half As Integer = Width \ 2
            Dim onColor As Color = Color.FromArgb(43, 87, 154)
            e.Graphics.Clear(Color.White)
            e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Width - 1, Height - 1)
            e.Graphics.FillRectangle(If(switchValue, New SolidBrush(onColor), Brushes.LightGray), If(switchValue, half, 0), 0, Width - half, Height)
            TextRenderer.DrawText(e.Graphics, If(switchValue, "ON", "OFF"), Font, New Rectangle(If(switchValue, 0, half), 0, Width - half, Height), Color.Black)
        End Sub
    End Class

End Namespace
