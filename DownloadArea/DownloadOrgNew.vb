' Declares DownloadOrgNew, which has no members.
Imports IxsaLix.Data.Database
Imports IxsaLix.Data
Imports IxsaLix.Data.XML


Public Class DownloadOrgNew

End Class
