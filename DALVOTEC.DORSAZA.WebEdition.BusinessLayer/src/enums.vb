' Groups the enumerations shared by the layer: languages, screen resolution, reports, hosts, a
' three-valued flag, web form codes and cache groups.
Option Explicit On
Option Strict On

Public Class Enums

    Public Enum Language
        Italiano
        English
        Neutral
    End Enum

    Public Enum ScreenResolution
        High
        Low
    End Enum

    Public Enum Report
        Giornale
    End Enum

    Public Enum RunningWhere
        dalvotecBiz
        localhost
    End Enum

    Public Enum ThreeState
        [True] = 1
        [False] = 0
        HiState = -1
    End Enum

#Region "webform"
    Public Enum WebForm
        Homepage = 0

        Banco = 10
        Magazzino = 20
        Documenti = 30
        Anagrafica = 40
        Reports = 50

        About = 1010
    End Enum
#End Region

#Region "cache"
    ''' <summary>
    ''' urls uses Url.ToString, the text "Url", as the cache group name for every URL entry.
    ''' </summary>
    Public Enum cacheIDs
        Url = 0
    End Enum
#End Region

     
End Class
