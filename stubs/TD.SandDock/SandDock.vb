' Stand-in for the commercial TD.SandDock docking window controls; called members only.

Namespace TD.SandDock

    Public Class SandDockManager
        Inherits System.ComponentModel.Component

        Public Property OwnerForm() As Form
        Public Property Renderer() As Rendering.RendererBase
    End Class

    ''' <summary>
    ''' A docked pane along a side of the form (a TabControl): its DockControls are its tabs.
    ''' </summary>
    Public Class DockContainer
        Inherits TabControl

        Private mLayoutSystem As SplitLayoutSystem

        Public Property Guid() As System.Guid
        Public Property Manager() As SandDockManager

        ''' <summary>
        ''' Setting it ties each DockControl it names to its ControlLayoutSystem, adds the ones not yet here and selects
        ''' each layout's SelectedControl.
        ''' </summary>
        Public Property LayoutSystem() As SplitLayoutSystem
            Get
                Return Me.mLayoutSystem
            End Get
            Set(ByVal value As SplitLayoutSystem)
                Me.mLayoutSystem = value
                If IsNothing(value) Then Exit Property
                For Each layout As ControlLayoutSystem In value.ControlLayouts()
                    For Each control As DockControl In layout.Controls
                        control.LayoutSystem = layout
                        If Not Me.TabPages.Contains(control) Then Me.TabPages.Add(control)
                    Next
                    layout.SelectedControl = layout.SelectedControl
                Next
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If TypeOf e.Control Is DockControl Then CType(e.Control, DockControl).ShowTabImage()
        End Sub
    End Class

    ''' <summary>
    ''' The tabbed document area; it fills the room the docked panes leave.
    ''' </summary>
    Public Class DocumentContainer
        Inherits DockContainer

        Public Sub New()
            Me.Dock = DockStyle.Fill
        End Sub

        Public Property Renderer() As Rendering.RendererBase
        Public Property Sizable() As Boolean = True

        ''' <summary>
        ''' The open documents in tab order, as a new array.
        ''' </summary>
        Public ReadOnly Property Documents() As DockControl()
            Get
                Return Me.TabPages.OfType(Of DockControl)().ToArray()
            End Get
        End Property

        Public Property ActiveDocument() As DockControl
            Get
                Return TryCast(Me.SelectedTab, DockControl)
            End Get
            Set(ByVal value As DockControl)
                Me.SelectedTab = value
            End Set
        End Property

        Public Sub AddDocument(ByVal control As DockControl)
            Me.TabPages.Add(control)
        End Sub

        Public Sub RemoveDocument(ByVal control As DockControl)
            Me.TabPages.Remove(control)
        End Sub
    End Class

    ''' <summary>
    ''' A docked window or document (a TabPage of its container); Text is its tab's text, TabImage its tab's picture.
    ''' </summary>
    Public Class DockControl
        Inherits TabPage

        Private mTabImage As Image
        Private mLayoutSystem As ControlLayoutSystem

        Public Property Guid() As System.Guid
        Public Property Closable() As Boolean = True

        Public Property TabImage() As Image
            Get
                Return Me.mTabImage
            End Get
            Set(ByVal value As Image)
                Me.mTabImage = value
                Me.ShowTabImage()
            End Set
        End Property

        ''' <summary>
        ''' The layout that shows this control; one of its own when no container layout named it.
        ''' </summary>
        Public Property LayoutSystem() As ControlLayoutSystem
            Get
                If IsNothing(Me.mLayoutSystem) Then Me.mLayoutSystem = New ControlLayoutSystem(0, 0, New DockControl() {Me}, Me)
                Return Me.mLayoutSystem
            End Get
            Friend Set(ByVal value As ControlLayoutSystem)
                Me.mLayoutSystem = value
            End Set
        End Property

        ''' <summary>
        ''' Puts TabImage into the container's ImageList and points the tab at it.
        ''' </summary>
        Friend Sub ShowTabImage()
            Dim tabs As TabControl = TryCast(Me.Parent, TabControl)
            If IsNothing(tabs) Or IsNothing(Me.mTabImage) Then Exit Sub
            If IsNothing(tabs.ImageList) Then
                tabs.ImageList = New ImageList
                tabs.ImageList.ColorDepth = ColorDepth.Depth32Bit
            End If
            tabs.ImageList.Images.Add(Me.mTabImage)
            Me.ImageIndex = tabs.ImageList.Images.Count - 1
        End Sub
    End Class

    Public MustInherit Class LayoutSystemBase
    End Class

    ''' <summary>
    ''' Splits a container between layouts; here only the list of those layouts is used.
    ''' </summary>
    Public Class SplitLayoutSystem
        Inherits LayoutSystemBase

        Private ReadOnly Children() As LayoutSystemBase

        Public Sub New(ByVal width As Integer, ByVal height As Integer)
            Me.New(width, height, Orientation.Horizontal, New LayoutSystemBase() {})
        End Sub

        Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal orientation As Orientation, ByVal children() As LayoutSystemBase)
            Me.Children = children
        End Sub

        ''' <summary>
        ''' The ControlLayoutSystems in this split and in the splits inside it.
        ''' </summary>
        Friend Function ControlLayouts() As List(Of ControlLayoutSystem)
            Dim list As New List(Of ControlLayoutSystem)
            For Each child As LayoutSystemBase In Me.Children
                If TypeOf child Is ControlLayoutSystem Then
                    list.Add(CType(child, ControlLayoutSystem))
                ElseIf TypeOf child Is SplitLayoutSystem Then
                    list.AddRange(CType(child, SplitLayoutSystem).ControlLayouts())
                End If
            Next
            Return list
        End Function
    End Class

    ''' <summary>
    ''' A group of DockControls shown as tabs of one container. SelectedControl brings a tab to the front; Collapsed
    ''' hides the container and shows it again.
    ''' </summary>
    Public Class ControlLayoutSystem
        Inherits LayoutSystemBase

        Friend ReadOnly Controls() As DockControl
        Private mSelectedControl As DockControl
        Private mCollapsed As Boolean

        Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal controls() As DockControl, ByVal selectedControl As DockControl)
            Me.Controls = controls
            Me.SelectedControl = selectedControl
        End Sub

        Public Property SelectedControl() As DockControl
            Get
                Return Me.mSelectedControl
            End Get
            Set(ByVal value As DockControl)
                Me.mSelectedControl = value
                If Not IsNothing(value) AndAlso TypeOf value.Parent Is TabControl Then
                    CType(value.Parent, TabControl).SelectedTab = value
                End If
            End Set
        End Property

        Public Property Collapsed() As Boolean
            Get
                Return Me.mCollapsed
            End Get
            Set(ByVal value As Boolean)
                Me.mCollapsed = value
                For Each control As DockControl In Me.Controls
                    If Not IsNothing(control.Parent) Then control.Parent.Visible = Not value
                Next
            End Set
        End Property
    End Class

    Public Class DocumentLayoutSystem
        Inherits ControlLayoutSystem

        Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal controls() As DockControl, ByVal selectedControl As DockControl)
            MyBase.New(width, height, controls, selectedControl)
        End Sub
    End Class

End Namespace

Namespace TD.SandDock.Rendering

    ''' <summary>
    ''' The look of docked windows; the stand-in draws with the Windows Forms tabs whatever is chosen.
    ''' </summary>
    Public MustInherit Class RendererBase
    End Class

    Public Class WhidbeyRenderer
        Inherits RendererBase
    End Class

    Public Class Office2003Renderer
        Inherits RendererBase
    End Class

End Namespace
