Imports DALVOTEC.DF_MailStuff.Net.dataLayer

Friend Class Functions


    ''' <summary>
    ''' Character sets for contieneSolo; y is counted as a consonant, not a vowel.
    ''' </summary>
    Private Const vocali As String = "aeiou"
    Private Const consonanti As String = "qwrtypsdfghjklzxcvbnm"
    Private Const numeri As String = "0123456789"

    Private Shared shortcuts As New DALVOTEC.Business.DataBase.Utilities.Shortcuts


    Friend Shared Function get_TLD(ByVal domain As String) As String
        Dim gTLD As String = String.Empty
        Try
            gTLD = domain.Substring(domain.LastIndexOf(".") + 1)
        Catch ex As Exception
            Throw ex
        End Try
        Return gTLD
    End Function

    ''' <summary>
    ''' True only if every character of value is in the chosen set, ignoring case: "AEi" with vocali
    ''' is True, "a1" is False. An empty value gives True because the loop never runs.
    ''' </summary>
    Friend Shared Function contieneSolo(ByVal value As String, ByVal what As Enums.ContieneSolo) As Boolean
        'verifica se contiene SOLO il TIPO DI CARATTERE indicato
        Dim out As Boolean = True
        Try


            Dim characters_group As String = String.Empty


            ' An enum value not listed here leaves the set empty, so any non-empty value gives
            ' False.
            Select Case what

                Case Enums.ContieneSolo.numeri
                    characters_group = numeri.ToLower
                Case Enums.ContieneSolo.vocali
                    characters_group = vocali.ToLower
                Case Enums.ContieneSolo.consonanti
                    characters_group = consonanti.ToLower
            End Select

            Dim singleCharacter As String
            Dim trovato As Boolean
            Dim characterSearched As String
            For Each singleCharacter In value.ToLower
                trovato = False
                For Each characterSearched In characters_group.ToLower
                    If singleCharacter.ToLower = characterSearched.ToLower Then
                        trovato = True
                        Exit For
                    End If
                Next
                If Not trovato Then
                    out = False
                    Exit For
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
        Return out
    End Function

    Friend Shared Function isInDomainList(ByVal emailAddress As String, ByVal list As Enums.List, ByVal XMLDataPath As String) As Boolean
        'verifica se il DOMINIO è contenuto nella LISTA indicata
        'è specifica per le liste DOMINI 

        Dim out As Boolean = False
        Try
            Dim listaDomini As New List(Of String)
            Dim myDataLayer As New dataLayer(XMLDataPath)

            Select Case list
                Case Enums.List.domain_bannedList
                    listaDomini = myDataLayer.get_Domain_bannedList
                Case Enums.List.domain_blackList
                    listaDomini = myDataLayer.get_Domain_blackList
                Case Enums.List.domain_whiteList
                    listaDomini = myDataLayer.get_Domain_whiteList
            End Select
            myDataLayer = Nothing

            ' A missing data file gives an empty list and therefore False; case is ignored on both
            ' sides.
            For Each domain As String In listaDomini
                If get_Domain(emailAddress:=emailAddress, returnAllDomainLevels:=True).ToLower = domain.ToLower _
                OrElse get_Domain(emailAddress).ToLower = domain.ToLower Then
                    out = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try

        Return out
    End Function

    ''' <summary>
    ''' Compares the whole address, ignoring case but not trimming. A domain list type leaves the
    ''' list empty and gives False.
    ''' </summary>
    Friend Shared Function isInMailAddressList(ByVal emailAddress As String, ByVal list As Enums.List, ByVal XMLDataPath As String) As Boolean
        'verifica se il MAIL ADDRESS è contenuto nella LISTA indicata
        'è specifica per le liste MAIL ADDRESS 

        Dim out As Boolean = False
        Try
            Dim listaMailAddress As New List(Of String)
            Dim myDataLayer As New dataLayer(XMLDataPath)
            Select Case list
                Case Enums.List.mailAdress_whiteList
                    listaMailAddress = myDataLayer.get_mailAddress_whiteList
                Case Enums.List.mailAdress_bannedList
                    listaMailAddress = myDataLayer.get_mailAddress_bannedList
            End Select
            myDataLayer = Nothing


            For Each mailAdd As String In listaMailAddress
                If emailAddress.ToLower = mailAdd.ToLower Then
                    out = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try

        Return out
    End Function

    ''' <summary>
    ''' Same as get_Domain(mail, False): the reduced domain.
    ''' </summary>
    Friend Shared Function get_Domain(ByVal mail As String) As String
        'funzione overloadata

        Dim out As String = String.Empty

        Try
            out = get_Domain(mail, False)
        Catch ex As Exception
            Throw ex
        End Try
        Return out
    End Function

    ''' <summary>
    ''' The host is everything after the last "@", or the whole input when there is none. Hosts with
    ''' two labels or fewer are returned unchanged.
    ''' </summary>
    Friend Shared Function get_Domain(ByVal emailAddress As String, ByVal returnAllDomainLevels As Boolean) As String
        'ritorna il dominio del mailAddress
        'se returnAllDomainLevels = TRUE ritorna il DOMINIO COMPLETO (@test.tim.it >>> test.tim.it)
        'altrimenti lo restituisce SENZA SOTTOLIVELLI (@test.tim.it >>> tim.it)

        Dim out As String = String.Empty

        Try
            'dominio completo dell'email address "@domain.TLD"
            out = emailAddress.Substring(emailAddress.LastIndexOf("@") + 1)

            ' The TLD is read from the whole address, which ends with the same label as the host.
            ' get_Domain_UK can return an empty string for both values of returnAllDomainLevels.
            Select Case get_TLD(emailAddress).ToLower
                Case "uk"
                    'chiamata a dominio UK
                    out = get_Domain_UK(emailAddress, returnAllDomainLevels)

                Case Else

                    If returnAllDomainLevels = False Then
                        If out.Split(".").Length > 2 Then
                            'elimina gli eventuali sottodomini.es:@mail.test.tim.it >>> @tim.it (con returnAllDomainLevels=FALSE)
                            out = String.Format("{0}.{1}", out.Split(".")(out.Split(".").Length - 2), out.Split(".")(out.Split(".").Length - 1))
                        End If
                    End If

            End Select


        Catch ex As Exception
            Throw ex
        End Try

        Return out

    End Function
    ''' <summary>
    ''' Input must already be trimmed and lower case, because only the list entries are normalised
    ''' here. Returns True only for names in the first two lists; names in the last two lists and
    ''' unknown names return False: co.uk True, scot.uk False, example.uk False.
    ''' </summary>
    Private Shared Function check_Syntax_Domain_UK(ByVal secondLevelDomain As String) As Boolean
        'è valido/accettabile un dominio UK senza TERZO LIVELLO se il suo secondo livello è in queste liste

        Dim out As Boolean = False
        Try

            Dim isCorrect As Boolean = False

            Dim lista As List(Of String)
            Dim terminato As Boolean = True

            ' terminato is still True here, so this block always runs; a match only sets
            ' isCorrect.
            If terminato = True Then
                lista = New List(Of String)
                lista.Add("parliament.uk") 'SLD.TLD RESTRITTO
                lista.Add("bl.uk")
                lista.Add("british-library.uk")
                lista.Add("nls.uk") 'REGISTRATO - ASSOCIATED WITH THE DRDUK MAILING LIST
                lista.Add("nhs.uk") 'REGISTRATO
                lista.Add("jet.uk")

                For Each secondLevel As String In lista
                    If secondLevel.ToLower.Trim = secondLevelDomain Then
                        terminato = True
                        isCorrect = True
                        Exit For
                    End If
                Next
            End If


            If terminato = True Then
                'IANA.org/domains/root/db/uk.html
                'sales.gov.uk IS OK!
                'sales.sch.uk IS OK!
                'sales.me.uk  IS OK!
                'sales.net.uk IS OK!
                'sales.co.uk  IS OK!
                'sales.org.uk IS OK!FOR SCHOOLS,YOU NEED TO GO VIA YOUR LOCAL ACCREDITING BODY (EDUCATION ICT SERVICES) TO GET A CLASS LICENCE

                lista = New List(Of String)
                'LICENZA NECESSARIA?
                lista.Add("ac.uk") 'YES
                lista.Add("co.uk")
                lista.Add("gov.uk")
                lista.Add("ltd.uk")

                lista.Add("me.uk")
                lista.Add("mod.uk")
                lista.Add("net.uk")
                lista.Add("nhs.uk")
                lista.Add("nic.uk")
                lista.Add("org.uk")
                lista.Add("parliament.uk") 'YES
                lista.Add("plc.uk")
                lista.Add("police.uk")
                lista.Add("sch.uk") 'YES, http://www.nen.gov.uk/

                For Each secondLevel As String In lista
                    If secondLevel.ToLower.Trim = secondLevelDomain Then
                        terminato = True
                        isCorrect = True
                        Exit For
                    End If
                Next
            End If


            ' A match in this list or the next sets terminato to False, so the result is False
            ' although isCorrect becomes True.
            If terminato = True Then
                'Scotland: Community Defined (Branded each under the respective ccTLD responsible organisation)

                'A company/public sector organisation based in wales will need to be a domain owner of the WALES domain
                'and not the UK domain, if they wish to set up a .Wales email address. This is due to the fact that
                'with the .wales domain already existing it is not possible to create a wales.uk domain name as the domain name is too similar.
                'this would cause confusion and would also mean the same information would be present under both domain names

                lista = New List(Of String)
                lista.Add("soc.uk") 'it's a reserved top level 
                lista.Add("cym.uk")
                lista.Add("scot.uk")

                For Each secondLevel As String In lista
                    If secondLevel.ToLower.Trim = secondLevelDomain Then
                        terminato = False
                        isCorrect = True
                        Exit For
                    End If
                Next
            End If


            If terminato = True Then
                lista = New List(Of String) 'government entities 
                lista.Add("govt.uk")
                lista.Add("orgn.uk")
                lista.Add("lea.uk")
                lista.Add("mil.uk")
                lista.Add("nel.uk")

                For Each secondLevel As String In lista
                    If secondLevel.ToLower.Trim = secondLevelDomain Then
                        terminato = False
                        isCorrect = True
                        Exit For
                    End If
                Next
            End If

            ' The only place isCorrect is read: nothing matched, so the result is False.
            If terminato = True AndAlso isCorrect = False Then
                'dominio non trovato in nessuna lista: non accettabile
                terminato = False
            End If

            out = terminato

        Catch ex As Exception
            Throw ex
        End Try
        Return out
    End Function

    ''' <summary>
    ''' The second level is the label before the last dot plus ".uk", for example co.uk. Any error
    ''' inside returns an empty string instead of throwing.
    ''' </summary>
    Friend Shared Function get_Domain_UK(ByVal emailAddress As String, ByVal returnAllDomainLevels As Boolean) As String
        'USER@TEST.MAIL.OM.CO.UK
        'RITORNA

        'SE returnAllDomainLevels=TRUE >>> TEST.MAIL.OM.CO.UK
        'SE returnAllDomainLevels=FALSE >>> OM.CO.UK


        'ritorna il dominio del mailAddress
        'se returnAllDomainLevels = TRUE ritorna il DOMINIO COMPLETO (@test.tim.it >>> test.tim.it)
        'altrimenti lo restituisce SENZA SOTTOLIVELLI (@test.tim.it >>> tim.it)
        Dim out As String = String.Empty

        Try
            Dim secondLevelDomain As String = String.Empty 'es.mail.OM.co.uk >>> OM.co.uk 
            Try
                ' With no dot in the address LastIndexOf is -1, Substring throws, and the inner
                ' Catch leaves out empty.
                Dim tempDomain As String = emailAddress.Substring(0, emailAddress.LastIndexOf("."))
                secondLevelDomain = (tempDomain.Substring(tempDomain.LastIndexOf(".") + 1) & ".uk").Trim.ToLower

                ' A rejected second level gives an empty string whatever returnAllDomainLevels is.
                If check_Syntax_Domain_UK(secondLevelDomain) = False Then
                    'non è un dominio UK consentito senza terzo livello
                    out = String.Empty
                    Exit Try
                End If

                If returnAllDomainLevels = False Then
                    ' Host test.mail.om.co.uk minus co.uk leaves test.mail.om., whose last label
                    ' gives om.co.uk. Host om.co.uk leaves om., giving om.co.uk. Host co.uk leaves
                    ' an empty string, Substring(-1) throws and the result is empty.
                    Dim thirdLevel As String = emailAddress.Substring(emailAddress.LastIndexOf("@") + 1).Replace(secondLevelDomain, String.Empty) 'elimina il secondo livello
                    ' If the remainder does not end with a dot, out stays empty.
                    If thirdLevel.Substring(thirdLevel.Length - 1) = "." Then
                        thirdLevel = thirdLevel.Substring(0, thirdLevel.Length - 1)
                        If thirdLevel.LastIndexOf(".") > 0 Then
                            out = thirdLevel.Substring(thirdLevel.LastIndexOf(".") + 1) & "." & secondLevelDomain
                        Else
                            out = thirdLevel & "." & secondLevelDomain
                        End If
                    End If
                Else
                    'restituisce tutto il dominio passatogli
                    out = emailAddress.Substring(emailAddress.LastIndexOf("@") + 1)
                End If

            Catch ex As Exception
                'errore durante l'elaborazione (possibile dominio con meno livelli richiesti dal dominio INVALIDO)

            End Try

        Catch ex As Exception
            Throw ex
        End Try
        Return out 'tre casistiche: dominio VALIDO, dominio di errore, dominio NON TROVATO (dominio INVALIDO)
    End Function


    Friend Shared Function get_User(ByVal mail As String) As String
        'restituisce la parte utente della mail
        Dim out As String = String.Empty

        Try
            If mail.ToLower.Contains("@") = True Then
                out = mail.Substring(0, mail.IndexOf("@"))
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return out
    End Function

    ''' <summary>
    ''' Only the http scheme is fetched. https, other schemes, an invalid URL, network errors and
    ''' error status codes (GetResponse throws) all return an empty string. The body is returned in
    ''' lower case.
    ''' </summary>
    Friend Shared Function grabPage(ByVal url As String) As String
        'presupposizione: url valido. es.
        'http://www.google.it - SUPPORTATO
        'ftp://ftp.microsoft.it - NON SUPPORTATO
        Dim out As String = String.Empty

        Try
            Dim myPageUrl As New Uri(url)
            If myPageUrl.Scheme = Uri.UriSchemeHttp Then

                Dim wr As System.Net.WebRequest = System.Net.WebRequest.Create(myPageUrl)
                wr.Method = "GET"
                Using newResponse As System.Net.HttpWebResponse = wr.GetResponse
                    Using newStreamReader As New System.IO.StreamReader(newResponse.GetResponseStream)
                        out = newStreamReader.ReadToEnd.ToLower
                    End Using
                End Using
            End If
        Catch ex As Exception
            'errore

        End Try

        Return out
    End Function

    ''' <summary>
    ''' HttpWebRequest follows redirects by default, so ResponseUri is the address at the end of the
    ''' chain; only its host is returned, in lower case. Empty for non-http schemes or on any error.
    ''' </summary>
    Friend Shared Function grabRedirectUrl(ByVal url As String) As String
        'presupposizione: url valido. es.
        'http://www.google.it - SUPPORTATO
        'ftp://ftp.microsoft.it - NON SUPPORTATO
        Dim out As String = String.Empty

        Try
            Dim myPageUrl As New Uri(url)
            If myPageUrl.Scheme = Uri.UriSchemeHttp Then

                Dim wr As System.Net.WebRequest = System.Net.WebRequest.Create(myPageUrl)
                wr.Method = "GET"
                Using newResponse As System.Net.HttpWebResponse = wr.GetResponse
                    out = newResponse.ResponseUri.DnsSafeHost.Trim.ToLower
                End Using
            End If
        Catch ex As Exception
            'errore

        End Try

        Return out

    End Function

End Class
