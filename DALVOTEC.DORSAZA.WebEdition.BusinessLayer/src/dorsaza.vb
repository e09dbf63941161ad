' Reports two versions: this assembly's, through My.Application.Info, and the one the DORSAZA SDK
' returns from Versione.
Option Explicit On
Option Strict On

Imports DALVOTEC.Business.DataBase.Utilities.Formatter

Public Class dorsaza
    Public Shared Function Version() As Version
        Return My.Application.Info.Version
    End Function
    Public Shared Function Version_ALCASDK() As Version
        Return DALVOTEC.DORSAZA.SDK.Net.Dorsaza.Versione()
    End Function
End Class
