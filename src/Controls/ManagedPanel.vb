Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

Namespace Controls
<Designer(GetType(Design.ManagedPanelDesigner)), ToolboxItem(False)>
Public Class ManagedPanel
    Inherits ScrollableControl

    Public Sub New()
        ' Sets the dock style as the dock style will only be Fill
        MyBase.Dock = DockStyle.Fill

        ' required to calculate the best size on the designer screen
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    ' Sets the dock style as the dock style will only be Fill
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), _
     DefaultValue(GetType(DockStyle),"Fill")> _
    Public Overrides Property Dock() As DockStyle
        Get
            Return MyBase.Dock
        End Get
        Set(value As DockStyle)
            MyBase.Dock = DockStyle.Fill
        End Set
    End Property

    ' Sets the docking style as docking does not allow use of the anchor property
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), _
     DefaultValue(GetType(AnchorStyles), "None")> _
    Public Overrides Property Anchor() As AnchorStyles
        Get
            Return AnchorStyles.None
        End Get
        Set(value As AnchorStyles)
            MyBase.Anchor = AnchorStyles.None
        End Set
    End Property

    ' Sets the panel location (should be set at 0,0)
    Protected Overrides Sub OnLocationChanged(e As EventArgs)
        MyBase.OnLocationChanged(e)

        Location = Point.Empty
    End Sub

    ' Sets the panel size
    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        MyBase.OnSizeChanged(e)

        If Parent Is Nothing Then
            Size = Size.Empty
        Else
            Size = Parent.ClientSize
        End If
    End Sub

    ' Adds the panel to the panel manager or throws an exception
    Protected Overrides Sub OnParentChanged(e As EventArgs)
        If TypeOf Parent Is PanelManager OrElse Parent Is Nothing Then
            MyBase.OnParentChanged(e)
        Else
            Throw New ArgumentException("Managed Panels may only be added to a Panel Manager.")
        End If
    End Sub
End Class
End Namespace
