''' <summary>
''' Groups the site's enumerations as nested types of one class, so callers write Enums.Language or
''' import the class to use the names directly, as Costants and Structures do. Several enums fix
''' explicit numbers, and a cast from an integer matches exactly those numbers. VevoCartProductsID
''' values are not sequential (PasswordsManager is 41, DORSAZA_ECR is 8). Circuiti starts nd at 0
''' and then steps by 1001, and ThreeState maps HiState to -1. In cacheIDs, Software through
''' SplashImage take 0 to 8 and Impostazioni is 20. A member without a number takes the previous
''' value plus one, starting from zero, so inserting a member shifts the unnumbered ones after it.
''' </summary>
Public Class Enums

#Region " Enums "

    Public Enum VevoCartProductsID
        none = 0

        PasswordsManager = 41

        ProTracer = 36
        Archiver = 24
        AutoCenter = 16
        Badges = 26
        DF_ECR = 28
        DF_MiniOffice = 29
        DF_Resize = 31
        Fattura = 32
        FileRecovery = 33
        MiniOffice = 37
        PasswordRecovery = 39
        PrintLabels = 42

        DORSAZA = 15
        DORSAZA_ECR = 8

        WEB = 58

        OrologioSpia = 63

        LettoreMultiploMemoryCard = 61

        Heart_MiniDigital_Cuore = 62
        Heart_MiniDigital_Oval = 64
        Spy_Pen = 65
    End Enum

    Public Enum ScreenResolution
        High
        Low
    End Enum


    Public Enum CreditCardsProviders
        PayPal
    End Enum

    Public Enum Circuiti
        nd
        newclick = 1001
        aruba = 2002
        scambiobanner = 3003
        bannerpromotion = 4004
        bannergratis = 5005
        linkato = 6006
        rapiditalialinux = 7007
    End Enum

    Public Enum ThreeState
        [True] = 1
        [False] = 0
        [HiState] = -1
    End Enum

    Public Enum webServiceResults
        OK
        [Error]
    End Enum

    Public Enum Tab
        Descrizione = 0
        Requisiti = 1
        Galleria = 2
        Dettagli = 3
        Prezzi = 4
        Offerte = 5
    End Enum

    Public Enum SmtpToUse
        Aruba
        Classic
    End Enum

    Public Enum RunningWhere
        dalvotecBiz
        localhost
    End Enum

    Public Enum NewsType
        generica = 0
        forum = 1
        offertaCommerciale = 2
        versione = 3
        aggiornamento = 4
        disp1 = 5
        disp2 = 6
        disp3 = 7
    End Enum

    Public Enum NewsSeverity
        Normal = 0
        High = 1
        Low = 2
    End Enum

    Public Enum cacheIDs
        Software
        Url
        ErrorUrl
        Faq
        Diamond
        OldSoftware
        SiteIndex
        ForcedSearchResults
        SplashImage
        Impostazioni = 20
    End Enum

    Public Enum Language
        Italiano
        English
        Neutral
    End Enum

    Public Enum PhraseToRead
        Intro1
        Welcome
    End Enum

    Public Enum Actions
        EnteredSite
        SeeItalianDescription
        CheckHaveYouIdearFoSystem
        PressDResize
        VisitedUs
    End Enum

#End Region


End Class
