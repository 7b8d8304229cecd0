''' <summary>
''' Licence bits tested against User.License. ExportMem is set by the host on top of the licence
''' type (4, 16, 32, 1024) when the user may export the members selected in the result list.
''' </summary>
Public Enum UserLicense As Long
    ExportMem = &H800
End Enum
