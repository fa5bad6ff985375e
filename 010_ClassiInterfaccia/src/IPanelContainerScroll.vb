''' <summary>
''' Declares three read-write properties for implementers: two Boolean flags and a FlowDirection
''' value.
''' </summary>
Public Interface IPanelContainerScroll

    Property IsFlow() As Boolean

    Property IsMainPanel() As Boolean

    Property FlowDirection() As FlowDirection

End Interface
