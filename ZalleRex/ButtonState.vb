''' <summary>
''' Three states a button can be drawn in: passive, hovering or selected.
''' </summary>
Friend Enum ButtonState
    Passive
    Hovering
    Selected
End Enum
