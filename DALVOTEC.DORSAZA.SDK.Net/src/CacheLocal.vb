Imports DALVOTEC.Web.Caching

''' <summary>
''' The SDK's one cache (002's DFCache), reached as DF_cache, CacheLocal.DF_cache,
''' DF_Caching.DF_cache and Web.DF_Caching.DF_cache.
''' </summary>
Friend Module CacheLocal
    Friend ReadOnly DF_cache As New DFCache()
End Module

Friend Class DF_Caching
    Friend Shared ReadOnly Property DF_cache() As DFCache
        Get
            Return CacheLocal.DF_cache
        End Get
    End Property
End Class

Partial Public Class Web
    Friend Class DF_Caching
        Inherits Global.DALVOTEC.DORSAZA.SDK.Net.DF_Caching
    End Class
End Class
