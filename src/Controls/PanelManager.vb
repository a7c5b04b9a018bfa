Imports System.Windows.Forms.Design

Namespace Controls
''' <summary>
''' The only parent a ManagedPanel accepts. Each page docks to fill it; SwitchPage shows one page
''' by hiding the others.
''' </summary>
Public Class PanelManager
    Inherits ScrollableControl
End Class

Namespace Design
''' <summary>
''' Named by ManagedPanel's Designer attribute: a page is a scrollable container at design time.
''' </summary>
Public Class ManagedPanelDesigner
    Inherits ScrollableControlDesigner
End Class
End Namespace
End Namespace
