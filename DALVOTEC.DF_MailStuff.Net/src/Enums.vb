Imports System.ComponentModel

Public Class Enums


    Public Enum Result
        Valid = 0
        NotValid = 1

        'Client.NotSure *
        NotSure_SMTP = 50      ' "Si" indica eccezione globale
        ''' <summary>
        ''' Evaluates to 51.
        ''' </summary>
        NotSure_HEURISTIC = NotSure_SMTP + 1    ' Verifica "fallita" per regola euristica
        NotSure_WhoIs = 60
    End Enum

    ''' <summary>
    ''' Each group starts at a multiple of 100 and each following member adds one. For example,
    ''' SYNTAX_CHARNOTALLOWED is 106, DOMAIN_WHOIS_ERROR is 205 and HEURISTIC_NOTALLOWED is 507.
    ''' Inserting a member mid-group renumbers every later code.
    ''' </summary>
    Public Enum [Error]
        GENERIC = 1 ' NOERROR + 1


        ''' <summary>
        ''' Zero is the default, so an unset Error reads as NOERROR.
        ''' </summary>
        NOERROR = 0 ' Nessun errore!

        ' mailAdress.Syntax.*
        SYNTAX = 100
        ' *
        SYNTAX_REDUNDANCY = SYNTAX + 1
        SYNTAX_DOMAIN = SYNTAX_REDUNDANCY + 1
        SYNTAX_REPETITIONS = SYNTAX_DOMAIN + 1 ' Verifica "fallita" per regola di sintassi "abcdabcd"
        SYNTAX_EMPTY = SYNTAX_REPETITIONS + 1
        SYNTAX_TOOSMALL = SYNTAX_EMPTY + 1
        SYNTAX_CHARNOTALLOWED = SYNTAX_TOOSMALL + 1


        ' mailAdress.Domain.*
        DOMAIN_TOPLEVEL = 200
        ' *
        DOMAIN_LOOKUP = DOMAIN_TOPLEVEL + 1       ' Un qualsiasi errore in fase di richieste (Timeout, server irragiungibile, ecc...)
        DOMAIN_WHOIS = DOMAIN_LOOKUP + 1           ' Un qualsiasi errore in fase di richieste (Timeout, server irragiungibile, ecc...)
        DOMAIN_NO_MX_RECORD = DOMAIN_WHOIS + 1     ' Server DNS non ha dato indicazioni su server MX associati
        DOMAIN_ANONYMOUS = DOMAIN_NO_MX_RECORD + 1     ' Indicazione del server senza indicare il proprietario
        ' Errore temporaneo tra client e server Whois (Limite dati processabili - Overload )
        DOMAIN_WHOIS_ERROR = DOMAIN_ANONYMOUS + 1


        ' mailAdress.RemoteSmtp.*
        REMOTESMTP = 300
        ' *
        REMOTESMTP_BANNEDLISTED = REMOTESMTP + 1
        REMOTESMTP_BLACKLISTED = REMOTESMTP_BANNEDLISTED + 1
        REMOTESMTP_USERUNKNOWN = REMOTESMTP_BLACKLISTED + 1

        ' mailAdress.bannedListed
        MAILADDRESS_BANNEDLISTED = 400

        ' mailAdress.heuristicReporting
        HEURISTIC_REP = 500
        ' *
        '***** Successione di 5 consonanti
        HEURISTIC_SEQ = HEURISTIC_REP + 1
        ' Caratteri non previsti nei parametri della funzione solo se 
        HEURISTIC_CHECK = HEURISTIC_SEQ + 1   ' PROCESSCOMPLETECHECKAFTERHEURISTIC = TRUE
        '***** Ripetizioni consecutive della stessa lettera
        HEURISTIC_REP2 = HEURISTIC_CHECK + 1
        '***** Permutazione con se stessa
        HEURISTIC_PERM = HEURISTIC_REP2 + 1
        '***** Coinvolge con 2 o più caratteri la prima o l'ultima lettera della parte privata
        HEURISTIC_TSQ = HEURISTIC_PERM + 1    ' TypoSquatting
        '***** Permutazione con se stessa
        HEURISTIC_REP3 = HEURISTIC_TSQ + 1
        '***** Ripetizioni consecutive di piu' lettere
        HEURISTIC_NOTALLOWED = HEURISTIC_REP3 + 1

    End Enum

    ''' <summary>
    ''' List Enum
    ''' Implicit values 0 to 4, so reordering changes stored numbers.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum List
        'white e black..
        ''' <summary>
        ''' Domain members are read by isInDomainList and mail address members by
        ''' isInMailAddressList; get_Lists maps each member to one table of the data file.
        ''' </summary>
        <Description("Domain White List")> domain_whiteList
        <Description("Domain Black List")> domain_blackList
        <Description("Domain Banned List")> domain_bannedList

        <Description("Mail Address WhiteList")> mailAdress_whiteList
        <Description("Mail Address Banned List")> mailAdress_bannedList
    End Enum

    ''' <summary>
    ''' Character sets used by Functions.contieneSolo.
    ''' </summary>
    Enum ContieneSolo
        numeri
        vocali
        consonanti
    End Enum

    ''' <summary>
    ''' Implicit values from 0, so reordering changes every ID.
    ''' </summary>
    Friend Enum cacheIDs
        Data                    ' Liste bannate
        TypoSquattingDomains
        RipetizioniProibite
        BlocchiProibiti
        CaratteriProibiti
    End Enum

    ''' <summary>
    ''' Value 2 is unused, and the default 0 means False.
    ''' </summary>
    Public Enum smtpFilter
        [True] = 1
        [False] = 0
        OnlyWhiteList = 3
    End Enum


End Class
