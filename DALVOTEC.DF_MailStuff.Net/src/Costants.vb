''' <summary>
''' Holds shared string constants: a cache key prefix and a date separator.
''' </summary>
Friend Class Costants
    Protected Friend Const cachePrefix As String = "dalvotec.cache.df_MailStuff_"

    Protected Friend Const DateSeparator As String = "§"
End Class
