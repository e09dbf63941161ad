''' <summary>
''' Holds the process-wide stop flag that Form_Status's Stop link sets.
''' </summary>
Module Globali
    Public stopCommand As Boolean = False
End Module
