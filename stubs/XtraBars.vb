' Stand-in for the DevExpress bars and ribbon, which can't be had: a plain ribbon on WinForms
' ToolStrips with only the members the module uses. Items show their caption and glyph, follow
' Enabled, and a click raises ItemClick.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevExpress.XtraBars

    Public Enum RibbonItemStyles
        [Default] = 0
        Large = 1
        SmallWithText = 2
    End Enum

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As BarItem
        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    ''' <summary>The items linked to a group or a submenu; each link added shows at once.</summary>
    Public Class BarItemLinkCollection
        Inherits ObjectModel.Collection(Of BarItem)
        Private ReadOnly c_added As Action(Of BarItem)

        Friend Sub New(added As Action(Of BarItem))
            c_added = added
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BarItem)
            MyBase.InsertItem(index, item)
            c_added(item)
        End Sub
    End Class

    Public MustInherit Class BarItem
        Public Event ItemClick As ItemClickEventHandler
        ''' <summary>The tool strip items that show this item, one a link.</summary>
        Protected ReadOnly Links As New List(Of ToolStripItem)
        Private c_caption As String = ""
        Private c_enabled As Boolean = True

        Public Property Hint As String
        Public Property RibbonStyle As RibbonItemStyles
        Public Property Glyph As Image
        Public Property LargeGlyph As Image
        Public Property Tag As Object

        Public Property Caption As String
            Get
                Return c_caption
            End Get
            Set(value As String)
                c_caption = value
                Links.ForEach(Sub(l) l.Text = value)
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return c_enabled
            End Get
            Set(value As Boolean)
                c_enabled = value
                Links.ForEach(Sub(l) l.Enabled = value)
            End Set
        End Property

        Public Sub PerformClick()
            If Enabled Then RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub

        Protected MustOverride Function NewLink(inMenu As Boolean) As ToolStripItem

        Friend Function CreateLink(inMenu As Boolean) As ToolStripItem
            Dim l As ToolStripItem = NewLink(inMenu)
            l.Text = Caption
            l.ToolTipText = Hint
            l.Enabled = Enabled
            If RibbonStyle = RibbonItemStyles.Large AndAlso Not inMenu Then
                l.Image = LargeGlyph
                l.TextImageRelation = TextImageRelation.ImageAboveText
            Else
                l.Image = If(Glyph, LargeGlyph)
            End If
            Links.Add(l)
            Return l
        End Function
    End Class

    Public Class BarButtonItem
        Inherits BarItem

        Protected Overrides Function NewLink(inMenu As Boolean) As ToolStripItem
            Dim l As ToolStripItem = If(inMenu, New ToolStripMenuItem, CType(New ToolStripButton, ToolStripItem))
            AddHandler l.Click, Sub() PerformClick()
            Return l
        End Function
    End Class

    Public Class BarSubItem
        Inherits BarItem
        Public ReadOnly Property ItemLinks As BarItemLinkCollection

        Public Sub New()
            ItemLinks = New BarItemLinkCollection(Sub(item) Links.ForEach(Sub(l) CType(l, ToolStripDropDownItem).DropDownItems.Add(item.CreateLink(True))))
        End Sub

        Protected Overrides Function NewLink(inMenu As Boolean) As ToolStripItem
            Dim l As ToolStripDropDownItem = If(inMenu, New ToolStripMenuItem, CType(New ToolStripDropDownButton, ToolStripDropDownItem))
            For Each item As BarItem In ItemLinks
                l.DropDownItems.Add(item.CreateLink(True))
            Next
            Return l
        End Function
    End Class

    Public Class BarDockControl
        Inherits Control
        Public Property Manager As BarManager
    End Class

    Public Class BarManager
        Inherits Component
        Implements ISupportInitialize

        Public ReadOnly Property DockControls As New List(Of BarDockControl)
        Public Property Form As Control
        Public Property MaxItemId As Integer

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>
        ''' Empty in this stub, so nothing is deferred between BeginInit and EndInit, whereas the
        ''' DevExpress BarManager holds back its layout updates until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraBars.Ribbon

    ''' <summary>A group of the ribbon page: its caption round a strip of the linked items.</summary>
    Public Class RibbonPageGroup
        Inherits GroupBox
        Private ReadOnly c_strip As New ToolStrip With {.Dock = DockStyle.Fill, .GripStyle = ToolStripGripStyle.Hidden,
            .LayoutStyle = ToolStripLayoutStyle.Flow}
        Public ReadOnly Property ItemLinks As BarItemLinkCollection
        ''' <summary>
        ''' Only stored here, since this stub's group draws no caption button, whereas in DevExpress
        ''' a True value shows a small button in the group's caption.
        ''' </summary>
        Public Property ShowCaptionButton As Boolean = True

        Public Sub New(caption As String)
            Text = caption
            Size = New Size(260, 84)
            Controls.Add(c_strip)
            ItemLinks = New BarItemLinkCollection(Sub(item) c_strip.Items.Add(item.CreateLink(False)))
        End Sub
    End Class

    Public Class RibbonPageGroupCollection
        Inherits ObjectModel.Collection(Of RibbonPageGroup)
        Private ReadOnly c_page As RibbonPage

        Friend Sub New(page As RibbonPage)
            c_page = page
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As RibbonPageGroup)
            MyBase.InsertItem(index, item)
            c_page.Controls.Add(item)
        End Sub
    End Class

    ''' <summary>A ribbon page: its groups side by side.</summary>
    Public Class RibbonPage
        Inherits FlowLayoutPanel
        Public ReadOnly Property Groups As RibbonPageGroupCollection

        Public Sub New(text As String)
            Me.Text = text
            Groups = New RibbonPageGroupCollection(Me)
            Dock = DockStyle.Fill
        End Sub
    End Class
End Namespace
