Namespace Common
    ''' <summary>
    ''' The entity parser QuickXmlGlob keeps as xmlEtyPrs. No member of it is called: DbAccess
    ''' converts entities through IxsaLix.Data.XML.EntityConverter.
    ''' </summary>
    Public Class XmlEntityParser
    End Class
End Namespace
