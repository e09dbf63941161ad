' Crawls web pages level by level from a starting URL, collects each page it fetches and raises an
' event the first time each one is seen. The public crawl resets state and hands off to a private
' level loop. For each page, isValidUrl, urlOpen and read must run in that order because they pass
' the response and stream through shared fields. Relative href values are joined to the starting
' URL, and only http links that pass the scope check go to the next level. A stop flag, polled
' around DoEvents, can end the crawl early.
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Collections.Generic
Imports System.Windows.Forms

''' <summary>
''' Questa classe estrae i link da una o più pagine internet
''' </summary>
''' <remarks></remarks>
Public Class HyperlinksExtractor
    Public Event HyperLinkExtractor_NewUrl(ByVal url As String)
    Public Event HyperLinkExtractor_Stop()
    Public Event HyperLinkExtractor_Finish()
    Dim strText As String = String.Empty
    Dim tagCollection As MatchCollection
    Dim req As HttpWebRequest
    Dim res As HttpWebResponse
    Dim resStream As Stream
    Dim _baseUrl As String = String.Empty
    Dim pagesFound As List(Of String) = Nothing
    Dim _stayOnStartingUrl As Boolean = True
    ''' <summary>
    ''' Set by catchHyperLinks_STOP and checked after each link, each page and each level. crawl
    ''' resets it to False.
    ''' </summary>
    Dim stop_catchHyperLinks As Boolean = False
    ''' <summary>
    ''' When depth equals this value, the level loop resets its counter on every pass, so only the
    ''' stop flag ends the crawl.
    ''' </summary>
    Friend infiniteLoop As Integer = 999999999

    ''' <summary>
    ''' Fa uno stop al metodo catchhyperlins
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub catchHyperLinks_STOP()
        stop_catchHyperLinks = True
    End Sub

    ''' <summary>
    ''' Effettua la ricerca degli iperlink
    ''' </summary>
    ''' <param name="baseUrl">url iniziale dalla quale far partire le ricerche</param>
    ''' <param name="pages"></param>
    ''' <param name="depth"></param>
    ''' <param name="stayOnStartingUrl"></param>
    ''' <remarks></remarks>
    Friend Function crawl(ByVal baseUrl As String, ByVal pages As ArrayList, ByVal depth As Integer, ByVal stayOnStartingUrl As Boolean) As List(Of String)
        pagesFound = New List(Of String)()
        stop_catchHyperLinks = False
        _baseUrl = baseUrl
        _stayOnStartingUrl = stayOnStartingUrl

        ' The caller's list is changed, and any pages already in it are crawled alongside the
        ' start page.
        pages.Add(baseUrl)
        crawl(pages, depth)
        Return pagesFound
    End Function

    Private Sub crawl(ByVal pages As ArrayList, ByVal depth As Integer)


        Dim tagCollection As MatchCollection
        Dim tempList As New ArrayList()
        Dim i As Integer = 0
        ' Each pass fetches one level. With depth 2 the start page is fetched and then the links
        ' found on it, but links found on that second level are never fetched. Depth 0 fetches
        ' nothing, returns an empty list and raises Finish.
        While i < depth
            If depth = infiniteLoop Then
                i = 0
            End If

            Dim newPages As New ArrayList()
            For Each page As String In pages

                Try
                    ' isValidUrl leaves an open OK response in res; urlOpen takes its stream and
                    ' read closes it. Pages that fail or are not OK are skipped without being
                    ' indexed.
                    If (isValidUrl(page)) Then
                        urlOpen()
                    Else
                        Continue For
                    End If
                Catch ex As Exception
                    Console.WriteLine("Couldnot open {0} because {1}", page, ex.ToString())
                    If res IsNot Nothing Then res.Close()
                    Continue For
                End Try


                Dim html As String = read()

                addtoindex(page, html)

                tagCollection = tagList(html, "a")

                ' Relative links are joined to the starting URL, not to the page they came from.
                tempList = getAttributeValue(tagCollection, "href", _baseUrl)


                For Each tempPage As String In tempList
                    Dim myUrl As String = String.Empty

                    Dim text As String = String.Empty
                    myUrl = text


                    If tempPage.Contains("#") Then
                        'Verifica se l'indirizzo contiente una posizione estenzione '#'
                        'estensione della parte di collegamento ad una "etichetta fissa"
                        Try
                            myUrl = tempPage
                        Catch ex As Exception
                            Console.WriteLine(("Error in Crawl " & ex.Message) + " - " + myUrl)
                        End Try

                    Else
                        myUrl = tempPage
                    End If


                    Try
                        ' The "http" check is case-sensitive. A link shorter than four characters
                        ' throws in Substring, is logged and skipped.
                        If myUrl.Substring(0, 4) = "http" Then

                            ' isindexed returns False, so a URL can be queued and fetched again;
                            ' addtoindex keeps it from being reported twice.
                            If Not isindexed(myUrl) AndAlso Not isUnderTheRoot(myUrl) Then
                                newPages.Add(myUrl)
                            End If
                        End If
                    Catch ex As Exception
                        Console.WriteLine(("Couldnot add new page " + myUrl + " b/c {0}"), ex.ToString())
                    End Try

                    text = gettextonly(html)
                    ' Lets the window handle pending messages while the crawl runs on its thread,
                    ' which is how a stop request can set the flag mid-crawl.
                    Application.DoEvents()


                    If stop_catchHyperLinks Then
                        Exit For

                    End If
                Next

                If stop_catchHyperLinks Then
                    Exit For

                End If

            Next

            pages = newPages
            Application.DoEvents()

            If stop_catchHyperLinks Then
                RaiseEvent HyperLinkExtractor_Stop()
                Exit While
            End If
            i += 1
        End While


        If Not stop_catchHyperLinks Then
            RaiseEvent HyperLinkExtractor_Finish()
        End If

    End Sub

    Private Function isindexed(ByVal url As String) As Boolean
        Return False
    End Function

    Private Function isUnderTheRoot(ByVal url As String) As Boolean
        Dim bFlag As Boolean = False
        If _stayOnStartingUrl Then
            If url.Length >= _baseUrl.Length Then
                bFlag = url.ToLower().Substring(0, _baseUrl.Length) <> _baseUrl.ToLower()
            Else
                bFlag = True
            End If
        End If
        Return bFlag
    End Function

    Private Sub addtoindex(ByVal url As String, ByVal pagecontent As String)
        ' Appends, removes duplicates and compares counts; the count grows only for a new URL, so
        ' NewUrl fires once per distinct URL.
        Dim oldcount As Integer = pagesFound.Count
        pagesFound.Add(url)
        pagesFound = pagesFound.Distinct().ToList()
        Dim newcount As Integer = pagesFound.Count
        If newcount > oldcount Then
            Console.WriteLine("Indexing : " & url)
            RaiseEvent HyperLinkExtractor_NewUrl(url)
        End If

    End Sub

    ''' <summary>
    ''' Returns a list of tag for a given HTML content
    ''' </summary>
    ''' <param name="HTMLcontent"></param>
    ''' <param name="tag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function tagList(ByVal HTMLcontent As String, ByVal tag As String) As MatchCollection
        ' Matches "<a" plus any attributes up to HREF and captures the value up to the first
        ' quote, space or ">"; quotes around the value are optional.
        Dim tagsregex As New Regex(("<" & tag) + "[^>]*?HREF\s*=\s*[""']?([^'"" >]+?)[ '""]?>", RegexOptions.IgnoreCase Or RegexOptions.Compiled)

        Try
            tagCollection = tagsregex.Matches(HTMLcontent)
            Return tagCollection
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Return Nothing
    End Function

    ''' <summary>
    ''' Bisogna passare la collection degli iperlink , l'attributo da estrarre
    ''' </summary>
    ''' <param name="mc"></param>
    ''' <param name="attr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getAttributeValue(ByVal mc As MatchCollection, ByVal Attr As String, ByVal url As String) As ArrayList
        Dim links As New ArrayList()

        For Each m As Match In mc
            Dim text As String = m.Value
            Try
                If text.Contains("http") OrElse text.Contains("://") Then
                    links.Add(m.Groups(1).Value)
                Else
                    'L'url oltre all'href relativo Pack/Asd non è completo = ALL-Base sing path ex '/' + paht_rel
                    Dim bUrl As String = m.Groups(1).Value
                    url.Replace(vbLf & vbCr, "")
                    If bUrl(0) <> "/"c AndAlso url(url.Length - 1) <> "/"c Then
                        bUrl = url & "/" & bUrl
                    Else
                        bUrl = url & bUrl

                    End If
                    links.Add(bUrl)

                End If

            Catch ex As Exception
                Console.WriteLine("Error in GetAttributes :" & ex.Message + " - " + url)
                Continue For
            End Try
        Next
        Return links

    End Function

    Private Function gettextonly(ByVal pagecontent As String) As String
        ' Removes each span from "<" to the nearest ">", even across line breaks.
        Dim myRegularExpression As String = "<(.|\n)*?>"
        Return Regex.Replace(pagecontent, myRegularExpression, String.Empty)
    End Function

    ''' <summary>
    ''' Needs resStream from urlOpen; it disposes the reader and then closes res, so each response
    ''' is read once.
    ''' </summary>
    Private Function read() As String
        Using streamReader As New StreamReader(resStream)
            strText = streamReader.ReadToEnd()
        End Using
        res.Close()

        Return strText
    End Function

    Private Sub urlOpen()
        resStream = res.GetResponseStream()
    End Sub

    Private Function isValidUrl(ByVal url As String) As Boolean
        Try
            ' Any failure to create or send the request, including a status that makes GetResponse
            ' throw, is logged and returned as False.
            req = DirectCast(WebRequest.Create(url), HttpWebRequest)
            res = DirectCast(req.GetResponse(), HttpWebResponse)
            Dim isOk As Boolean = (res.StatusCode = HttpStatusCode.OK)
            If Not isOk Then res.Close()
            Return isOk
        Catch ex As Exception
            Console.WriteLine("Error in ISValidURL " & ex.Message + " - " + url)

            Return False
        End Try
    End Function

End Class
