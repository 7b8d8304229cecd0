''' <summary>
''' Two sets of power-of-two values, so members can be combined as bit flags.
''' </summary>
Public Enum LicenseType
    Low = 1
    Standard = 4
    Professional = 16
    Portable = 1024
End Enum
Public Enum ThreadAbortType
    clip = 1
    abst = 2
    tit = 4
    img = 8
    pat = 16
    setData = 1024
    showFT = 2048
    dwnldData = 4096
End Enum
