Namespace SipPatentView
''' <summary>
''' The buttons of the patent view, reported with ButtonClick (or SearchButtonClick for the three
''' "into the search" buttons).
''' </summary>
Public Enum ButtonClickType
    commentView
    nextPat
    previousPat
    setStatusRead
    resetStatusRead
    setStatusNotRel
    resetStatusNotRel
    selectPat
    removeSelectPat
    ipcSearch
    appSearch
    invSearch
End Enum
End Namespace
