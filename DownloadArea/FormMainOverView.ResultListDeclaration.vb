' Declares the download result list control that the other parts of this partial form class use.
Imports LngSelect.Localisation.Localiser
Imports LngSelect.LngUtil

Imports Siplib.DAO

Imports Sip3.PatDocDb.PatentView.ImageView
Imports Sip3.PatDocDb.PatentView.Services.KeyWordServices

Imports IxsaLix.Forms
Imports System.Windows.Forms



Partial Class FormMainOverView : Inherits SipSimpleForm

#Region "Designer Control Declarations"
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to whichever list this field currently holds.
    ''' </summary>
    Public WithEvents ctrlDwnldLst As SipResultList

#End Region

End Class
