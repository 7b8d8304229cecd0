''' <summary>
''' The languages of the language database (columns DE and EN of table lng).
''' </summary>
Public Enum InavLanguage
    DE
    EN
End Enum
