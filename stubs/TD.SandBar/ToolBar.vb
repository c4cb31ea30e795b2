' Stand-in for the commercial TD.SandBar toolbar and menu controls (the bars and their containers); called members only.

Imports System.Xml

Namespace TD.SandBar

    ''' <summary>
    ''' A toolbar: a control holding a ToolStrip (Strip) that shows its Buttons. Its ToolBarContainer places it by
    ''' DockLine (the row, or the column of a side container) and DockOffset (the order within the line).
    ''' </summary>
    Public Class ToolBar
        Inherits Control

        Public Event ButtonClick(ByVal sender As Object, ByVal e As ToolBarItemEventArgs)
        Friend ReadOnly Strip As ToolStrip
        Private ReadOnly mButtons As ItemCollection(Of ToolbarItemBase)
        Private mDockLine As Integer
        Private mDockOffset As Integer
        Private mShown As Boolean = True

        Public Sub New()
            Me.New(New ToolStrip)
        End Sub

        Friend Sub New(ByVal strip As ToolStrip)
            Me.Strip = strip
            ' Outside a ToolBarContainer a bar sits along the top of its parent.
            Me.Dock = DockStyle.Top
            strip.GripStyle = ToolStripGripStyle.Hidden
            strip.Dock = DockStyle.Fill
            Me.Controls.Add(strip)
            Me.mButtons = New ItemCollection(Of ToolbarItemBase)(Me, strip.Items)
        End Sub

        Public ReadOnly Property Buttons() As ItemCollection(Of ToolbarItemBase)
            Get
                Return Me.mButtons
            End Get
        End Property

        Public Property Guid() As System.Guid
        Public Property ImageList() As ImageList
        Public Property AllowHorizontalDock() As Boolean = True
        Public Property Closable() As Boolean = True
        Public Property Movable() As Boolean = True
        Public Property Tearable() As Boolean = True

        Public Property DockLine() As Integer
            Get
                Return Me.mDockLine
            End Get
            Set(ByVal value As Integer)
                Me.mDockLine = value
                If Not IsNothing(Me.Parent) Then Me.Parent.PerformLayout()
            End Set
        End Property

        Public Property DockOffset() As Integer
            Get
                Return Me.mDockOffset
            End Get
            Set(ByVal value As Integer)
                Me.mDockOffset = value
                If Not IsNothing(Me.Parent) Then Me.Parent.PerformLayout()
            End Set
        End Property

        ''' <summary>
        ''' The Visible last set, also while the form is not shown (when Visible reads False).
        ''' </summary>
        Friend ReadOnly Property Shown() As Boolean
            Get
                Return Me.mShown
            End Get
        End Property

        Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
            Me.mShown = value
            MyBase.SetVisibleCore(value)
            If Not IsNothing(Me.Parent) Then Me.Parent.PerformLayout()
        End Sub

        Public Overrides Function GetPreferredSize(ByVal proposedSize As Size) As Size
            Return Me.Strip.GetPreferredSize(proposedSize)
        End Function

        Friend Sub OnButtonClick(ByVal item As ToolbarItemBase)
            RaiseEvent ButtonClick(Me, New ToolBarItemEventArgs(item))
        End Sub
    End Class

    ''' <summary>
    ''' The menu bar: a ToolBar holding a MenuStrip, whose Buttons are its MenuBarItems. It takes the rest of its line.
    ''' </summary>
    Public Class MenuBar
        Inherits ToolBar

        Private mFlipLastItem As Boolean

        Public Sub New()
            MyBase.New(New MenuStrip)
        End Sub

        ''' <summary>
        ''' Puts the last item at the right end of the bar.
        ''' </summary>
        Public Property FlipLastItem() As Boolean
            Get
                Return Me.mFlipLastItem
            End Get
            Set(ByVal value As Boolean)
                Me.mFlipLastItem = value
                If Me.Buttons.Count > 0 Then
                    Me.Buttons(Me.Buttons.Count - 1).Item.Alignment = CType(IIf(value, ToolStripItemAlignment.Right, ToolStripItemAlignment.Left), ToolStripItemAlignment)
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The strip along one side of the form that holds bars. Bars go in lines by DockLine and in DockOffset order
    ''' within a line; the container grows or shrinks to the lines it holds.
    ''' </summary>
    Public Class ToolBarContainer
        Inherits Control

        Public Property Manager() As SandBarManager

        Private ReadOnly Property Vertical() As Boolean
            Get
                Return Me.Dock = DockStyle.Left Or Me.Dock = DockStyle.Right
            End Get
        End Property

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            e.Control.Dock = DockStyle.None
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim bars As New List(Of ToolBar)
            For Each control As Control In Me.Controls
                If TypeOf control Is ToolBar AndAlso CType(control, ToolBar).Shown Then bars.Add(CType(control, ToolBar))
            Next
            ' OrderBy is stable, so bars with the same line and offset keep the order they were added in.
            bars = bars.OrderBy(Function(b) b.DockLine).ThenBy(Function(b) b.DockOffset).ToList()
            Dim style As ToolStripLayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow
            If Me.Vertical Then style = ToolStripLayoutStyle.VerticalStackWithOverflow

            Dim across As Integer = 0
            Dim index As Integer = 0
            Do While index < bars.Count
                Dim line As Integer = bars(index).DockLine
                Dim along As Integer = 0
                Dim thickness As Integer = 0
                Do While index < bars.Count AndAlso bars(index).DockLine = line
                    Dim bar As ToolBar = bars(index)
                    If bar.Strip.LayoutStyle <> style Then bar.Strip.LayoutStyle = style
                    Dim size As Size = bar.GetPreferredSize(Size.Empty)
                    If Me.Vertical Then
                        bar.SetBounds(across, along, size.Width, size.Height)
                        along += size.Height
                        thickness = Math.Max(thickness, size.Width)
                    Else
                        If TypeOf bar Is MenuBar Then size.Width = Math.Max(size.Width, Me.Width - along)
                        bar.SetBounds(along, across, size.Width, size.Height)
                        along += size.Width
                        thickness = Math.Max(thickness, size.Height)
                    End If
                    index += 1
                Loop
                across += thickness
            Loop
            If Me.Vertical Then
                If Me.Width <> across Then Me.Width = across
            ElseIf Me.Height <> across Then
                Me.Height = across
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Ties the four bar containers of a form together and keeps their layout: GetLayout writes, for each bar in them,
    ''' its Guid, container, DockLine, DockOffset and Visible as XML; SetLayout puts the bars back that way.
    ''' </summary>
    Public Class SandBarManager
        Inherits System.ComponentModel.Component

        Public Property OwnerForm() As Form
        Public Property TopContainer() As ToolBarContainer
        Public Property BottomContainer() As ToolBarContainer
        Public Property LeftContainer() As ToolBarContainer
        Public Property RightContainer() As ToolBarContainer

        Private Shared ReadOnly Sides() As String = {"Top", "Bottom", "Left", "Right"}

        Private Function ContainerAt(ByVal side As String) As ToolBarContainer
            Select Case side
                Case "Top" : Return Me.TopContainer
                Case "Bottom" : Return Me.BottomContainer
                Case "Left" : Return Me.LeftContainer
                Case "Right" : Return Me.RightContainer
            End Select
            Return Nothing
        End Function

        Public Function GetLayout() As String
            Dim xml As New XmlDocument
            Dim root As XmlElement = xml.CreateElement("SandBarLayout")
            xml.AppendChild(root)
            For Each side As String In Sides
                Dim container As ToolBarContainer = Me.ContainerAt(side)
                If IsNothing(container) Then Continue For
                For Each bar As ToolBar In container.Controls.OfType(Of ToolBar)()
                    Dim element As XmlElement = xml.CreateElement("Bar")
                    element.SetAttribute("Guid", bar.Guid.ToString())
                    element.SetAttribute("Container", side)
                    element.SetAttribute("DockLine", bar.DockLine.ToString())
                    element.SetAttribute("DockOffset", bar.DockOffset.ToString())
                    element.SetAttribute("Visible", XmlConvert.ToString(bar.Shown))
                    root.AppendChild(element)
                Next
            Next
            Return xml.OuterXml
        End Function

        ''' <summary>
        ''' Bars are matched by Guid; a bar the layout does not name, or a name no bar has, is left alone.
        ''' </summary>
        Public Sub SetLayout(ByVal layout As String)
            Dim xml As New XmlDocument
            xml.XmlResolver = Nothing
            xml.LoadXml(layout)
            Dim bars As New Dictionary(Of System.Guid, ToolBar)
            For Each side As String In Sides
                Dim container As ToolBarContainer = Me.ContainerAt(side)
                If IsNothing(container) Then Continue For
                For Each bar As ToolBar In container.Controls.OfType(Of ToolBar)()
                    bars(bar.Guid) = bar
                Next
            Next
            For Each element As XmlElement In xml.DocumentElement.SelectNodes("Bar")
                Dim bar As ToolBar = Nothing
                If Not bars.TryGetValue(New System.Guid(element.GetAttribute("Guid")), bar) Then Continue For
                Dim container As ToolBarContainer = Me.ContainerAt(element.GetAttribute("Container"))
                If Not IsNothing(container) AndAlso Not container Is bar.Parent Then container.Controls.Add(bar)
                bar.DockLine = XmlConvert.ToInt32(element.GetAttribute("DockLine"))
                bar.DockOffset = XmlConvert.ToInt32(element.GetAttribute("DockOffset"))
                bar.Visible = XmlConvert.ToBoolean(element.GetAttribute("Visible"))
            Next
        End Sub
    End Class

End Namespace
