' Checks whether a domain name is registered. It queries a WHOIS server over TCP and searches the
' reply text for markers that differ from registry to registry. isExisting looks up the server for
' the domain's suffix in the Servers table, using the key from get_TLD. It passes the domain and
' server to doWhoisQuery, which sends one line and collects the whole reply. parseResults then
' reads that reply, choosing its test by the same suffix. No state is kept between calls, and
' getInfoServer is separate from this chain, pulling a referral server name out of reply text.
Imports System.Net.Sockets
Imports System.Text
Imports System.Collections
Imports System.Text.RegularExpressions
Imports DALVOTEC.DF_MailStuff.Net.DNS
Imports DALVOTEC.DF_MailStuff.Net.Functions

''' <summary>
''' Instance members hold no fields, so one WhoIs object can serve any number of isExisting calls;
''' only getInfoServer is Shared and can be called without an instance.
''' </summary>
Class WhoIs

#Region " Whois Servers "


    ''' <summary>
    ''' Maps a lowercase domain suffix (single labels such as "de" or two-label ones such as
    ''' "co.uk") to the host name of the WHOIS server that answers for it; isExisting indexes it
    ''' with the value of get_TLD(domain).
    ''' </summary>
    Private ReadOnly Property Servers() As Hashtable
        Get
            ' A fresh Hashtable is built and filled on every read of the property, so each
            ' isExisting call pays for about three hundred inserts and no caller can change the
            ' table.
            Dim h As Hashtable = New Hashtable

            ' Hashtable.Add throws ArgumentException when a key is already present, so every
            ' suffix may appear only once in this list or the property itself will throw. Keys are
            ' compared case-sensitively by the default comparer, so they must stay lowercase to
            ' match lowercase lookups.
            h.Add("com", "whois.crsnic.net")
            h.Add("net", "whois.crsnic.net")
            h.Add("org", "whois.crsnic.net")

            h.Add("co.uk", "whois.nic.uk")
            h.Add("org.uk", "whois.nic.uk")
            h.Add("ltd.uk", "whois.nic.uk")
            h.Add("plc.uk", "whois.nic.uk")
            h.Add("me.uk", "whois.nic.uk")

            h.Add("edu", "whois.internic.net")
            h.Add("mil", "whois.internic.net")

            h.Add("br.com", "whois.centralnic.com")
            h.Add("cn.com", "whois.centralnic.com")
            h.Add("eu.com", "whois.centralnic.com")
            h.Add("hu.com", "whois.centralnic.com")
            h.Add("no.com", "whois.centralnic.com")
            h.Add("qc.com", "whois.centralnic.com")
            h.Add("sa.com", "whois.centralnic.com")
            h.Add("se.com", "whois.centralnic.com")
            h.Add("se.net", "whois.centralnic.com")
            h.Add("us.com", "whois.centralnic.com")
            h.Add("uy.com", "whois.centralnic.com")
            h.Add("za.com", "whois.centralnic.com")

            h.Add("ac", "whois.nic.ac")
            h.Add("co.ac", "whois.nic.ac")
            h.Add("gv.ac", "whois.nic.ac")
            h.Add("or.ac", "whois.nic.ac")
            h.Add("ac.ac", "whois.nic.ac")

            h.Add("af", "whois.netnames.net")
            h.Add("am", "whois.nic.am")
            h.Add("as", "whois.nic.as")
            h.Add("at", "whois.nic.at")
            h.Add("ac.at", "whois.nic.at")
            h.Add("co.at", "whois.nic.at")
            h.Add("gv.at", "whois.nic.at")
            h.Add("or.at", "whois.nic.at")

            h.Add("asn.au", "whois.aunic.net")
            h.Add("com.au", "whois.aunic.net")
            h.Add("edu.au", "whois.aunic.net")
            h.Add("org.au", "whois.aunic.net")
            h.Add("net.au", "whois.connect.com.au")

            h.Add("be", "whois.dns.be")
            h.Add("ac.be", "whois.dns.be")

            h.Add("br", "whois.nic.br")
            h.Add("adm.br", "whois.nic.br")
            h.Add("adv.br", "whois.nic.br")
            h.Add("am.br", "whois.nic.br")
            h.Add("arq.br", "whois.nic.br")
            h.Add("art.br", "whois.nic.br")
            h.Add("bio.br", "whois.nic.br")
            h.Add("cng.br", "whois.nic.br")
            h.Add("cnt.br", "whois.nic.br")
            h.Add("com.br", "whois.nic.br")
            h.Add("ecn.br", "whois.nic.br")
            h.Add("eng.br", "whois.nic.br")
            h.Add("esp.br", "whois.nic.br")
            h.Add("etc.br", "whois.nic.br")
            h.Add("eti.br", "whois.nic.br")
            h.Add("fm.br", "whois.nic.br")
            h.Add("fot.br", "whois.nic.br")
            h.Add("fst.br", "whois.nic.br")
            h.Add("g12.br", "whois.nic.br")
            h.Add("gov.br", "whois.nic.br")
            h.Add("ind.br", "whois.nic.br")
            h.Add("inf.br", "whois.nic.br")
            h.Add("jor.br", "whois.nic.br")
            h.Add("lel.br", "whois.nic.br")
            h.Add("med.br", "whois.nic.br")
            h.Add("mil.br", "whois.nic.br")
            h.Add("net.br", "whois.nic.br")
            h.Add("nom.br", "whois.nic.br")
            h.Add("ntr.br", "whois.nic.br")
            h.Add("odo.br", "whois.nic.br")
            h.Add("org.br", "whois.nic.br")
            h.Add("ppg.br", "whois.nic.br")
            h.Add("pro.br", "whois.nic.br")
            h.Add("psc.br", "whois.nic.br")
            h.Add("psi.br", "whois.nic.br")
            h.Add("rec.br", "whois.nic.br")
            h.Add("slg.br", "whois.nic.br")
            h.Add("tmp.br", "whois.nic.br")
            h.Add("tur.br", "whois.nic.br")
            h.Add("tv.br", "whois.nic.br")
            h.Add("vet.br", "whois.nic.br")
            h.Add("zlg.br", "whois.nic.br")

            h.Add("ca", "whois.cira.ca")
            h.Add("ab.ca", "whois.cira.ca")
            h.Add("bc.ca", "whois.cira.ca")
            h.Add("mb.ca", "whois.cira.ca")
            h.Add("nb.ca", "whois.cira.ca")
            h.Add("nf.ca", "whois.cira.ca")
            h.Add("ns.ca", "whois.cira.ca")
            h.Add("nt.ca", "whois.cira.ca")
            h.Add("on.ca", "whois.cira.ca")
            h.Add("pe.ca", "whois.cira.ca")
            h.Add("qc.ca", "whois.cira.ca")
            h.Add("sk.ca", "whois.cira.ca")
            h.Add("yk.ca", "whois.cira.ca")


            h.Add("cc", "whois.nic.cc")

            h.Add("ac.cn", "whois.cnnic.net.cn")
            h.Add("com.cn", "whois.cnnic.net.cn")
            h.Add("edu.cn", "whois.cnnic.net.cn")
            h.Add("gov.cn", "whois.cnnic.net.cn")
            h.Add("net.cn", "whois.cnnic.net.cn")
            h.Add("org.cn", "whois.cnnic.net.cn")
            h.Add("bj.cn", "whois.cnnic.net.cn")
            h.Add("sh.cn", "whois.cnnic.net.cn")
            h.Add("tj.cn", "whois.cnnic.net.cn")
            h.Add("cq.cn", "whois.cnnic.net.cn")
            h.Add("he.cn", "whois.cnnic.net.cn")
            h.Add("nm.cn", "whois.cnnic.net.cn")
            h.Add("ln.cn", "whois.cnnic.net.cn")
            h.Add("jl.cn", "whois.cnnic.net.cn")
            h.Add("hl.cn", "whois.cnnic.net.cn")
            h.Add("js.cn", "whois.cnnic.net.cn")
            h.Add("zj.cn", "whois.cnnic.net.cn")
            h.Add("ah.cn", "whois.cnnic.net.cn")
            h.Add("hb.cn", "whois.cnnic.net.cn")
            h.Add("hn.cn", "whois.cnnic.net.cn")
            h.Add("gd.cn", "whois.cnnic.net.cn")
            h.Add("gx.cn", "whois.cnnic.net.cn")
            h.Add("hi.cn", "whois.cnnic.net.cn")
            h.Add("sc.cn", "whois.cnnic.net.cn")
            h.Add("gz.cn", "whois.cnnic.net.cn")
            h.Add("yn.cn", "whois.cnnic.net.cn")
            h.Add("xz.cn", "whois.cnnic.net.cn")
            h.Add("sn.cn", "whois.cnnic.net.cn")
            h.Add("gs.cn", "whois.cnnic.net.cn")
            h.Add("qh.cn", "whois.cnnic.net.cn")
            h.Add("nx.cn", "whois.cnnic.net.cn")
            h.Add("xj.cn", "whois.cnnic.net.cn")
            h.Add("tw.cn", "whois.cnnic.net.cn")
            h.Add("hk.cn", "whois.cnnic.net.cn")
            h.Add("mo.cn", "whois.cnnic.net.cn")

            h.Add("cx", "whois.nic.cx")
            h.Add("cz", "whois.nic.cz")
            h.Add("de", "whois.nic.de")

            h.Add("dk", "whois.dk-hostmaster.dk")

            h.Add("fo", "whois.ripe.net")

            h.Add("com.ec", "whois.lac.net")
            h.Add("org.ec", "whois.lac.net")
            h.Add("net.ec", "whois.lac.net")
            h.Add("mil.ec", "whois.lac.net")
            h.Add("fin.ec", "whois.lac.net")
            h.Add("med.ec", "whois.lac.net")
            h.Add("gov.ec", "whois.lac.net")

            h.Add("fr", "whois.nic.fr")
            h.Add("tm.fr", "whois.nic.fr")
            h.Add("com.fr", "whois.nic.fr")
            h.Add("asso.fr", "whois.nic.fr")
            h.Add("presse.fr", "whois.nic.fr")

            h.Add("gf", "whois.nplus.gf")
            h.Add("gs", "whois.adamsnames.tc")

            h.Add("co.il", "whois.isoc.org.il")
            h.Add("org.il", "whois.isoc.org.il")
            h.Add("net.il", "")
            h.Add("ac.il", "whois.isoc.org.il")
            h.Add("k12.il", "whois.isoc.org.il")
            h.Add("gov.il", "whois.isoc.org.il")
            h.Add("muni.il", "whois.isoc.org.il")

            h.Add("ac.in", "whois.iisc.ernet.in")
            h.Add("co.in", "whois.iisc.ernet.in")
            h.Add("ernet.in", "whois.iisc.ernet.in")
            h.Add("gov.in", "whois.iisc.ernet.in")
            h.Add("net.in", "whois.iisc.ernet.in")
            h.Add("res.in", "whois.iisc.ernet.in")

            h.Add("is", "whois.isnic.is")
            h.Add("it", "whois.nic.it")
            h.Add("ac.jp", "whois.nic.ad.jp")
            h.Add("co.jp", "whois.nic.ad.jp")
            h.Add("go.jp", "whois.nic.ad.jp")
            h.Add("or.jp", "whois.nic.ad.jp")
            h.Add("ne.jp", "whois.nic.ad.jp")

            h.Add("ac.kr", "whois.nic.or.kr")
            h.Add("co.kr", "whois.nic.or.kr")
            h.Add("go.kr", "whois.nic.or.kr")
            h.Add("ne.kr", "whois.nic.or.kr")
            h.Add("nm.kr", "whois.nic.or.kr")
            h.Add("or.kr", "whois.nic.or.kr")
            h.Add("re.kr", "whois.nic.or.kr")

            h.Add("li", "whois.nic.li")
            h.Add("lt", "whois.ripe.net")
            h.Add("lu", "whois.dns.lu")
            h.Add("asso.mc", "whois.ripe.net")
            h.Add("tm.mc", "whois.ripe.net")

            h.Add("com.mm", "whois.nic.mm")
            h.Add("org.mm", "whois.nic.mm")
            h.Add("net.mm", "whois.nic.mm")
            h.Add("edu.mm", "whois.nic.mm")
            h.Add("gov.mm", "whois.nic.mm")

            h.Add("ms", "whois.adamsnames.tc")
            h.Add("mx", "whois.nic.mx")
            h.Add("com.mx", "whois.nic.mx")
            h.Add("org.mx", "whois.nic.mx")
            h.Add("net.mx", "whois.nic.mx")
            h.Add("edu.mx", "whois.nic.mx")
            h.Add("gov.mx", "whois.nic.mx")
            h.Add("nl", "whois.domain-registry.nl")
            h.Add("no", "whois.norid.no")

            h.Add("nu", "whois.nic.nu")
            h.Add("pl", "whois.ripe.net")
            h.Add("com.pl", "whois.ripe.net")
            h.Add("net.pl", "whois.ripe.net")
            h.Add("org.pl", "whois.ripe.net")

            h.Add("pt", "whois.ripe.net")

            h.Add("com.ro", "whois.rotld.ro")
            h.Add("org.ro", "whois.rotld.ro")
            h.Add("store.ro", "whois.rotld.ro")
            h.Add("tm.ro", "whois.rotld.ro")
            h.Add("firm.ro", "whois.rotld.ro")
            h.Add("www.ro", "whois.rotld.ro")
            h.Add("arts.ro", "whois.rotld.ro")
            h.Add("rec.ro", "whois.rotld.ro")
            h.Add("info.ro", "whois.rotld.ro")
            h.Add("nom.ro", "whois.rotld.ro")
            h.Add("nt.ro", "whois.rotld.ro")

            h.Add("ru", "whois.ripn.net")
            h.Add("com.ru", "whois.ripn.net")
            h.Add("net.ru", "whois.ripn.net")
            h.Add("org.ru", "whois.ripn.net")

            h.Add("se", "whois.nic-se.se")
            h.Add("si", "whois.arnes.si")

            h.Add("com.sg", "whois.nic.net.sg")
            h.Add("org.sg", "whois.nic.net.sg")
            h.Add("net.sg", "whois.nic.net.sg")
            h.Add("gov.sg", "whois.nic.net.sg")

            h.Add("sk", "whois.ripe.net")
            h.Add("st", "whois.nic.st")
            h.Add("tc", "whois.adamsnames.tc")
            h.Add("tf", "whois.adamsnames.tc")

            h.Add("ac.th", "whois.thnic.net")
            h.Add("co.th", "whois.thnic.net")
            h.Add("go.th", "whois.thnic.net")
            h.Add("mi.th", "whois.thnic.net")
            h.Add("net.th", "whois.thnic.net")
            h.Add("or.th", "whois.thnic.net")

            h.Add("tj", "whois.nic.tj")
            h.Add("tm", "whois.nic.tm")
            h.Add("to", "monarch.tonic.to")

            h.Add("bbs.tr", "whois.metu.edu.tr")
            h.Add("com.tr", "whois.metu.edu.tr")
            h.Add("edu.tr", "whois.metu.edu.tr")
            h.Add("gov.tr", "whois.metu.edu.tr")
            h.Add("k12.tr", "whois.metu.edu.tr")
            h.Add("mil.tr", "whois.metu.edu.tr")
            h.Add("net.tr", "whois.metu.edu.tr")
            h.Add("org.tr", "whois.metu.edu.tr")

            h.Add("com.tw", "whois.twnic.net")
            h.Add("org.tw", "whois.twnic.net")
            h.Add("net.tw", "whois.twnic.net")

            h.Add("ac.uk", "whois.ja.net")
            h.Add("uk.co", "whois.uk.co")
            h.Add("uk.com", "whois.centralnic.com")
            h.Add("uk.net", "whois.centralnic.com")
            h.Add("gb.com", "whois.centralnic.com")
            h.Add("gb.net", "whois.centralnic.com")

            h.Add("vg", "whois.adamsnames.tc")

            h.Add("ac.za", "whois.co.za")
            h.Add("alt.za", "whois.co.za")
            h.Add("co.za", "whois.co.za")
            h.Add("edu.za", "whois.co.za")
            h.Add("gov.za", "whois.co.za")
            h.Add("mil.za", "whois.co.za")
            h.Add("net.za", "whois.co.za")
            h.Add("ngo.za", "whois.co.za")
            h.Add("nom.za", "whois.co.za")
            h.Add("org.za", "whois.co.za")
            h.Add("school.za", "whois.co.za")
            h.Add("tm.za", "whois.co.za")
            h.Add("web.za", "whois.co.za")
            h.Add("sh", "whois.nic.sh")
            h.Add("kz", "whois.domain.kz")

            h.Add("ch", "whois.nic.ch")
            h.Add("info", "whois.afilias.net")
            h.Add("ua", "whois.net.ua")
            h.Add("biz", "whois.nic.biz")
            h.Add("ws", "whois.nic.ws")
            h.Add("gov", "whois.nic.gov")
            h.Add("tv", "whois.internic.net")
            h.Add("name", "whois.internic.net")
            h.Add("pro", "whois.internic.net")

            h.Add("ie", "whois.domainregistry.ie")

            ' A suffix missing from this table makes the indexer return Nothing, which isExisting
            ' then calls ToString on, so unknown suffixes end in a NullReferenceException rather
            ' than a False result.
            Return h
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Sends the domain to the given server and returns the raw reply as one string, or a fixed
    ''' message if the stream cannot be used; connection, timeout and read errors propagate as
    ''' exceptions to the caller.
    ''' </summary>
    Private Function doWhoisQuery(ByVal domain As String, ByVal server As String) As String
        Dim result As String = String.Empty
        Try



            ' Stays empty if the server closes the connection without sending anything, and
            ' parseResults then sees an empty reply.
            Dim data As [String] = String.Empty
            ' The Using block disposes the client and its stream even when Connect or Read throws,
            ' so no socket is left open on failure.
            Using _TcpClient As New TcpClient
            ' Both timeouts are in milliseconds: a send may block at most one second, and each
            ' individual Read call may wait five seconds before an IOException is thrown out of
            ' this method.
            _TcpClient.SendTimeout = 1000
            'Seitdem time out gesetzt, kam es zu keinen time outs mehr.
            _TcpClient.ReceiveTimeout = 5000
            ' Port 43 is the standard WHOIS port; the server argument is a host name from the
            ' Servers table and is resolved by Connect.
            _TcpClient.Connect(server, 43)
            ' The stream belongs to the client, so it is closed along with it and is not disposed
            ' separately.
            Dim networkStream As NetworkStream = _TcpClient.GetStream
            ' VB's And evaluates both sides; the else-branches below turn a non-writable or
            ' non-readable stream into a message string instead of an exception, and that message
            ' text is what parseResults will then search.
            If networkStream.CanWrite And networkStream.CanRead Then

                ' Do a blocking read until no more data is available
                ' Convert the whois command into a Byte array
                Dim whoisQry As [Byte]() = Encoding.ASCII.GetBytes(domain & Chr(13) & Chr(10))

                ' Write the whois command to the network stream
                networkStream.Write(whoisQry, 0, whoisQry.Length)

                ' Recieve the whois reply
                Dim Buffer As Byte() = New [Byte](_TcpClient.ReceiveBufferSize) {}
                ' The buffer has ReceiveBufferSize + 1 slots because a VB array bound is the upper
                ' index, and each Read asks for at most ReceiveBufferSize bytes, so it always
                ' fits.
                Dim bytes As Int32 = networkStream.Read(Buffer, 0, _TcpClient.ReceiveBufferSize)

                ' A Read returning 0 means the server has closed its side, which is how a WHOIS
                ' server marks the end of its answer; the loop therefore keeps reading until that
                ' close or until a read times out.
                While Not bytes = 0
                    ' Each chunk is decoded separately as ASCII, so any byte above 127 becomes
                    ' '?', and the reply is built by repeated concatenation. For example, 1500
                    ' bytes arriving as chunks of 1024 and 476 give one 1500-character string.
                    data = String.Concat(data, Encoding.ASCII.GetString(Buffer, 0, bytes))
                    bytes = networkStream.Read(Buffer, 0, _TcpClient.ReceiveBufferSize)
                End While

            Else
                ' Only reached when at least one capability is missing; CanWrite is tested first,
                ' so a stream lacking both reports the write message.
                If Not networkStream.CanWrite Then
                    data = "Cannot write data to this stream."
                Else
                    If Not networkStream.CanRead Then
                        data = "Cannot read data from this stream."
                    End If
                End If
            End If
            ' Close is called explicitly before the Using block ends; Dispose at End Using then
            ' has nothing further to release.
            _TcpClient.Close()
            End Using
            ' Assigned only after the socket work completes, so an exception inside the Using
            ' block leaves result empty, but the exception is rethrown and the empty value is
            ' never returned.
            result = data
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Finds the first "Whois Server:" line in a reply, ignoring case, and returns the text after
    ''' the label, or an empty string when no such line exists. Registries often use such a line to
    ''' point to a second server.
    ''' </summary>
    Private Shared Function getInfoServer(ByVal queryTxt As String) As String
        ' (.+) stops at a line feed, so only the rest of that one line is captured; a carriage
        ' return before the line feed would still be inside the match.
        Dim r As New System.Text.RegularExpressions.Regex("Whois Server:\s+(.+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim m As Match = r.Match(queryTxt)
        ' A failed Match has an empty Value, so this test separates "found" from "not found"
        ' without checking m.Success.
        If m.Value <> "" Then
            ' Drops the first 14 characters of the whole match, the 13-character label plus one
            ' whitespace character. For example, "Whois Server: whois.example.net" yields
            ' "whois.example.net"; any further whitespace after the label would stay at the front.
            Return m.Value.Substring(14)
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Returns True when the domain appears to be registered, judged from the WHOIS reply. Network
    ''' errors, unknown suffixes and parsing failures are all rethrown to the caller rather than
    ''' answered with False.
    ''' </summary>
    Friend Function isExisting(ByVal domain As String) As Boolean
        Dim flag As Boolean = False
        Try
            Dim result As String = String.Empty
            ' get_TLD(domain) is used without lowercasing here, while parseResults lowercases it,
            ' so the table lookup only succeeds when get_TLD already returns the lowercase key
            ' stored in Servers.
            Dim Response As String = doWhoisQuery(domain, Me.Servers(get_TLD(domain)).ToString)
            ' The same domain is passed again so parseResults can derive the suffix itself and
            ' pick the matching marker test.
            flag = parseResults(domain, Response)
        Catch ex As Exception
            Throw ex
        End Try
        Return flag
    End Function


    ''' <summary>
    ''' Decides registration from the reply text. It starts from True and only the suffix's own case
    ''' can turn that into False, so a reply matching no "not registered" marker counts as
    ''' registered.
    ''' </summary>
    Private Function parseResults(ByVal domain As String, ByVal results As String) As Boolean
        ' Default for every path: an empty reply, an error message from doWhoisQuery, or an
        ' unrecognised reply format all end as True unless a False branch matches.
        Dim result As Boolean = True
        Try
            ' Lowercasing the reply once, and every marker with ToLower below, makes all tests
            ' case-insensitive. For example, "NO MATCH FOR" and "No match for" both contain "no
            ' match for".
            results = results.ToLower
            ' Select Case takes the first Case whose list contains the suffix, so a suffix
            ' appearing in two lists is handled only by the earlier one.
            Select Case get_TLD(domain).ToLower
                Case "it"
                    If results.Contains("Status".ToLower) AndAlso results.Contains("AVAILABLE".ToLower) Then
                        result = False
                        Exit Try
                    End If

                ' A typical trace: for "example.com", a reply containing "No match for
                ' "EXAMPLE.COM"" lowercases to contain "no match for", so the result becomes False
                ' and Exit Try skips to the Return.
                Case "com", "net", "org", "co.uk", "org.uk", "ltd.uk", "plc.uk", "me.uk", "edu", "mil", "br.com", "cn.com", "hu.com", "no.com", "qc.com", "sa.com", "se.com", "se.net", "uy.com", "za.com", "af", "ws"
                    If results.Contains("No match for".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "biz", "info"
                    If results.Contains("Not found".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "co.ac", "gv.ac", "or.ac", "ac.ac"
                    ' The second test is needed because "not available" itself contains
                    ' "available"; a reply saying "Not available" would otherwise be read as a
                    ' free domain.
                    If results.Contains("Available".ToLower) AndAlso Not results.Contains("Not available".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "am"
                    If results.Contains("No match".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "as"
                    If results.Contains("Domain Not Found".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "at", "ac.at", "co.at", "gv.at", "or.at", ""
                    If results.Contains("nothing found".ToLower) Then
                        result = False
                        Exit Try
                    End If
                Case "com.au", "edu.au", "org.au"
                    If results.Contains("No Data Found".ToLower) Then
                        result = False
                        Exit Try
                    End If
                Case "br", "adm.br", "adv.br", "am.br", "arq.br", "art.br", "bio.br", "cng.br", "cnt.br", "com.br", "ecn.br", "eng.br", "esp.br", "etc.br", "eti.br", "fm.br", "fot.br", "fst.br", "g12.br", "gov.br", "ind.br", "inf.br", "jor.br", "lel.br", "med.br", "mil.br", "net.br", "nom.br", "ntr.br", "odo.br", "org.br", "ppg.br", "pro.br", "psc.br", "psi.br", "rec.br", "slg.br", "tmp.br", "tur.br", "tv.br", "vet.br", "zlg.br", ""
                    If results.Contains("No match for domain".ToLower) Then
                        result = False
                        Exit Try
                    End If
                Case "be", "ac.be"
                    If results.Contains("status".ToLower) AndAlso results.Contains("free".ToLower) Then
                        result = False
                        Exit Try
                    End If
                Case "ca", "ab.ca", "bc.ca", "mb.ca", "nb.ca", "nf.ca", "ns.ca", "nt.ca", "on.ca", "pe.ca", "qc.ca", "sk.ca", "yk.ca"
                    ' Each Contains searches the whole reply, so the three words need not be on
                    ' one line or in this order. In these branches, as in the other branches that
                    ' assign True, the value is the one result already holds, so the answer is
                    ' True whether or not the markers are found.
                    If results.Contains("Domain".ToLower) AndAlso results.Contains("Status".ToLower) AndAlso results.Contains("EXIST".ToLower) Then
                        result = True
                        Exit Try
                    End If

                Case "cc", "cx", "dk", "fr", "tm.fr", "com.fr", "asso.fr", "presse.fr", "nl", "nu", "se", "st", "ie"
                    If results.Contains("Status".ToLower) AndAlso results.Contains("ACTIVE".ToLower) Then
                        result = True
                        Exit Try
                    End If

                Case "ac.cn", "com.cn", "gov.cn", "net.cn", "org.cn", "bj.cn", "sh.cn", "tj.cn", "cq.cn", "he.cn", "nm.cn", "ln.cn", "jl.cn", "hl.cn", "js.cn", "zj.cn", "hn.cn", "gd.cn", "gx.cn", "hi.cn", "sc.cn", "gz.cn", "yn.cn", "xz.cn", "sn.cn", "gs.cn", "qh.cn", "nx.cn", "xj.cn", "tw.cn", "hk.cn", "mo.cn", "com.sg", "org.sg", "net.sg", "gov.sg", "sk"
                    ' "ok" matches anywhere in the lowercased reply, including inside longer
                    ' words, so almost any reply that also mentions "domain" and "status" passes
                    ' this test.
                    If results.Contains("Domain".ToLower) AndAlso results.Contains("Status".ToLower) AndAlso results.Contains("ok".ToLower) Then
                        result = True
                        Exit Try
                    End If

                Case "edu.cn"
                    If results.Contains("Status".ToLower) AndAlso results.Contains("ok".ToLower) Then
                        result = True
                        Exit Try
                    End If

                Case "cz"
                    If results.Contains("Status".ToLower) AndAlso results.Contains("paid".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "de"
                    If results.Contains("Status".ToLower) AndAlso results.Contains("connect".ToLower) Then
                        result = True
                        Exit Try
                    End If

                Case "fo", "tm.mc"
                    ' Both substrings must occur somewhere in the reply, not necessarily together;
                    ' "101".ToLower is just "101".
                    If results.Contains("ERROR".ToLower) AndAlso results.Contains("101".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "co.il", "org.il", "ac.il"
                    If results.Contains("No data was found".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "k12.il", "muni.il"
                    If results.Contains("status".ToLower) AndAlso results.Contains("Transfer".ToLower) AndAlso results.Contains("Locked".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "lt"
                    If results.Contains("status".ToLower) AndAlso results.Contains("registered".ToLower) Then
                        result = True
                        Exit Try
                    End If

                Case "lu", "asso.mc"
                    If results.Contains("domaintype".ToLower) AndAlso results.Contains("ACTIVE".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "com.mx", "org.mx", "net.mx", "edu.mx"
                    ' Three separate substring tests: a reply containing "object", "not" and
                    ' "found" anywhere counts as unregistered, even if the words come from
                    ' different lines.
                    If results.Contains("Object".ToLower) AndAlso results.Contains("Not".ToLower) AndAlso results.Contains("Found".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "pl", "com.pl", "net.pl", "org.pl"
                    If results.Contains("No information about domain".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "com.ru", "net.ru", "org.ru"
                    If results.Contains("Delegated".ToLower) Then
                        result = True
                        Exit Try
                    End If

                Case "ac.th", "co.th", "go.th", "mi.th", "net.th", "or.th"
                    If results.Contains("No entries found".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "tm"
                    If results.Contains("purchase".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "bbs.tr", "com.tr", "edu.tr", "gov.tr", "k12.tr", "mil.tr", "net.tr", "org.tr"
                    If results.Contains("No match found for".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "com.tw", "org.tw", "net.tw", "ac.uk"
                    If results.Contains("No Found".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "uk.co"
                    If results.Contains("This domain name has not been registered".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "uk.com", "uk.net", "gb.com", "gb.net"
                    If results.Contains("Status".ToLower) AndAlso results.Contains("Live".ToLower) Then
                        result = True
                        Exit Try
                    End If

                Case "vg"
                    ' Any "yes" in the reply, including inside other words, satisfies this test.
                    If results.Contains("Yes".ToLower) Then
                        result = True
                        Exit Try
                    End If

                Case "sh"
                    ' Sets True when the reply says the name is not available, since that wording
                    ' is treated here as meaning it is already taken.
                    If results.Contains("Not available".ToLower) Then
                        result = True
                        Exit Try
                    End If

                Case "ch"
                    If results.Contains("We do not have an entry in our database matching your query".ToLower) Then
                        result = False
                        Exit Try
                    End If

                Case "ua"
                    If results.Contains("status".ToLower) AndAlso results.Contains("OK".ToLower) Then
                        result = True
                        Exit Try
                    End If

                ' A suffix with no case of its own, including ones that are in Servers but listed
                ' here nowhere, is always reported as registered, whatever the reply says.
                Case Else
                    result = True
                    Exit Try
            End Select

        Catch ex As Exception
            Throw ex
        End Try
        ' Exit Try in any branch jumps straight here, so the first matching marker decides and no
        ' later test runs.
        Return result
    End Function


End Class
