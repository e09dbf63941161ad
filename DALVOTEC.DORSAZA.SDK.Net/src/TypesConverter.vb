''' <summary>
''' Converte i tipi di dato fra VB6 e VB.net
''' </summary>
''' <remarks></remarks>
Public Class TypesConverter

    ''' <summary>
    ''' funzione di conversione fra datatype VB6 e VB.NET
    ''' </summary>
    ''' <param name="value2Convert">il valore da convertire</param>
    ''' <param name="targetType">il datatype da ottenere</param>
    ''' <remarks></remarks>
    Public Shared Function convertVB6toVBNet(ByVal value2Convert As Object, ByVal targetType As Type) As Object
        Dim returnValue As Object = Nothing

        ' The method name comes from the current stack frame, which is this method, so the enter
        ' and leave log entries share one label; nothing is logged unless SmartInspect logging is
        ' enabled.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod("TypesConverter." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Try

            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogObjectValue("value2Convert", value2Convert)
                SmartInspect.Logger.LogObjectValue("targetType", targetType)
                SmartInspect.Logger.LogString("targetType.Name", targetType.Name)
            End If

            ' The match is on the lower-cased simple type name, so the namespace is ignored; for
            ' example GetType(Int32) gives "int32" and lands in the Long branch.
            Select Case targetType.Name.ToLower
                Case "Single".ToLower
                    returnValue = CType(value2Convert, Single)
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("returnValueType", "Single")
                Case "Int16".ToLower
                    ' An Int16 target produces a boxed Integer rather than an Int16, so callers
                    ' receive a 32-bit value.
                    returnValue = CType(value2Convert, Integer)
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("returnValueType", "Integer")
                Case "Int32".ToLower, "Int64".ToLower
                    ' Int32 and Int64 targets both produce a Long; for example, the string "42"
                    ' comes back as Long 42.
                    returnValue = CType(value2Convert, Long)
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("returnValueType", "Long")
                Case "Double".ToLower
                    returnValue = CType(value2Convert, Double)
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("returnValueType", "Double")
                Case "String".ToLower
                    returnValue = CType(value2Convert, String)
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("returnValueType", "String")
                Case "Boolean".ToLower
                    returnValue = CType(value2Convert, Boolean)
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("returnValueType", "Boolean")
                Case "DateTime".ToLower
                    returnValue = CType(value2Convert, Date)
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("returnValueType", "DateTime")
                Case Else
                    ' Any other type name, such as Decimal or Byte, ends here, and the handler
                    ' below rethrows it.
                    Throw New Exception("Tipo dato non definito")
            End Select

        Catch ex As Exception
            ' Conversion failures from CType, such as a non-numeric string converted to Double,
            ' also land here; they are logged and passed on to the caller.
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogException(ex)
            Throw ex
        End Try

        ' Reached only when the conversion succeeded, because the handler always rethrows.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.LogObjectValue("returnValue", returnValue)

        If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod("TypesConverter." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Return returnValue
    End Function


End Class
