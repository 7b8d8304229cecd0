Namespace Controls.Constants
    ''' <summary>
    ''' Mouse state a control is painted in. As a fixed state (FixedMStat) the 0 values mean "none":
    ''' the control follows the mouse.
    ''' </summary>
    Public Enum MouseState
        None = 0
        Null = 0
        MOUSE_NOTHING = 0
        MouseDefaultHandling = 0
        normal = 1
        out = 1
        OFF = 1
        MouseLeave = 1
        hover = 2
        ''' <summary>Pressed.</summary>
        FixedDown = 3
    End Enum
End Namespace
