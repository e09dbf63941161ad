' Resolves URL ids to addresses listed in App_Data/urls.xml, holding the parsed entries in a
' DFCache under the group Url. get_All loads every row once, storing each entry under its id and
' the whole list under allUrl; later calls return the cached list. get_UrlFromData tries the
' per-id entry first and otherwise scans that list. The public get overloads return the URL or its
' mapped physical path, and String.Empty when nothing matches.
Option Explicit On
Option Strict On

Imports System.Data
Imports System.Web

Imports DALVOTEC.Business.DataBase.Utilities.Formatter

Imports DALVOTEC.Business.DataBase.OleDB.XML

Imports DALVOTEC.Web.Caching


Public Class urls 

    Private myWrapper As XML
    Private cache As New DFCache(1, DFCache.Scale.Hours, Costants.cachePrefix)
    Private oContains As New Contains

    ''' <summary>
    ''' Needs HttpContext.Current, since the XML path is resolved with Server.MapPath.
    ''' </summary>
    Sub New()
        myWrapper = New XML(HttpContext.Current.Server.MapPath("~/App_Data/urls.xml"))
    End Sub

    Public Function [get](ByVal urlID As String) As String
        Try
            Return getUrl(urlID, False)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function [get](ByVal urlID As String, ByVal MapPath As Boolean) As String
        Try
            Return getUrl(urlID, MapPath)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function getUrl(ByVal urlID As String, ByVal MapPath As Boolean) As String
        Dim sRet As String = String.Empty

        Try

            Dim u As Structures.Url = get_UrlFromData(urlID)
            If oContains.Text(u.url) Then
                If Not MapPath Then
                    sRet = u.url
                Else
                    sRet = HttpContext.Current.Server.MapPath(u.url)
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return sRet
    End Function

    Public Function get_All() As List(Of Structures.Url)

        Dim u As New List(Of Structures.Url)

        Try

            Dim sKey As String = "allUrl"
            ' Only the allUrl key is checked, so per-id entries are written again only when the
            ' list is rebuilt.
            If Not cache.exists(Enums.cacheIDs.Url.ToString, sKey) Then

                For Each row As DataRow In myWrapper.Get_DataTable.Rows

                    Dim uu As New Structures.Url

                    ' A column that fails the Contains.Data check leaves its property as
                    ' String.Empty.
                    If oContains.Data(row("id")) Then
                        uu.id = row("id").ToString
                    End If
                    If oContains.Data(row("url")) Then
                        uu.url = row("url").ToString
                    End If
                    If oContains.Data(row("description")) Then
                        uu.Description = row("description").ToString
                    End If

                    u.Add(uu)

                    cache.set(Enums.cacheIDs.Url.ToString, uu.id, uu)

                Next
                cache.set(Enums.cacheIDs.Url.ToString, sKey, u)
            Else
                u = CType(cache.get(Enums.cacheIDs.Url.ToString, sKey), List(Of Structures.Url))
            End If

        Catch ex As Exception
            Throw ex

        End Try

        Return u

    End Function

    Private Function get_UrlFromData(ByVal urlID As String) As Structures.Url

        Dim u As New Structures.Url
        Try

            If oContains.Text(urlID) Then

                ' The cache key is the id exactly as passed, while the scan below trims and
                ' ignores case: " Home " misses the cache but matches an entry with id home.
                If cache.exists(Enums.cacheIDs.Url.ToString, urlID) Then
                    u = CType(cache.get(Enums.cacheIDs.Url.ToString, urlID), Structures.Url)
                Else

                    For Each r As Structures.Url In Me.get_All
                        If r.id.Trim.ToLower = urlID.Trim.ToLower Then
                            u = r
                            Exit For
                        End If
                    Next r

                End If

            End If

        Catch ex As Exception
            Throw ex

        End Try

        Return u

    End Function

    Public Sub reset_Cache()
        Try
            ' Clears the DFCache through deleteALL, so the next lookup reads urls.xml again once
            ' the allUrl entry is gone.
            cache.deleteALL()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
