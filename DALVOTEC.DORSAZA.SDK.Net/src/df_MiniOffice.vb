' Subclass of Base that passes an optional connection string to the base constructor and declares
' a Message event for callers to handle.
Imports DALVOTEC.Business.DataBase.Objects
Imports DALVOTEC.Business.DataBase.OleDB.Structures
Imports DALVOTEC.Web.Sito.BusinessLayer.Objects
Imports DALVOTEC.Web.Sito.Services.Gateway
Imports Gurock.SmartInspect
Imports DALVOTEC.DORSAZA.SDK.Net.Objects

Public Class df_MiniOffice
    Inherits Base

    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Public Event Message(ByVal Message As String)

End Class
