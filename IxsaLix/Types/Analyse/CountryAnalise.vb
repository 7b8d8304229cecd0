Namespace Types.Analyse
''' <summary>
''' How countries are counted: country codes only, all publications, by country category, or
''' each country once per family.
''' </summary>
Public Enum CountryAnalise
    JustCountrys
    AllCountry
    CategoryAnalyseCountry
    ShowCtryDistinct
End Enum
End Namespace
