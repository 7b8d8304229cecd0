Namespace Types.Analyse
''' <summary>
''' The date an analysis counts by; Undefiniert (0) for analyses without a date.
''' </summary>
Public Enum AnalyseDate
    Undefiniert
    Priority
    Application
    Publication
    Registration
    Expire
End Enum
End Namespace
