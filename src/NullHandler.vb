''' <summary>
''' Converts database field values to typed .NET values and replaces DBNull with a configured value.
''' The shared constructor reads the parameter NullReplaceValue once. It parses the value as an
''' integer for the numeric converters and keeps the string for CToString. A non-numeric value makes
''' Int32.Parse throw, so the first use of the class fails.
''' </summary>
Public Class NullHandler

#Region "Declarations"
  Public Shared _nullReplacerInt As Integer
  Public Shared _nullReplacerStr As String
#End Region

  Shared Sub New()
    _nullReplacerInt = Int32.Parse(Config.GetParameterValue("NullReplaceValue"))
    _nullReplacerStr = Config.GetParameterValue("NullReplaceValue")

  End Sub

  ''' <summary>
  ''' Each converter returns the replacement for DBNull, and returns the value itself when it
  ''' already has the target type. Any other input, including Nothing, reaches the end and yields
  ''' the type's default, such as 0 or Nothing.
  ''' </summary>
  Public Shared Function CToInt16(ByVal o As Object) As Int16
    If o Is System.DBNull.Value Then
      Return _nullReplacerInt
    ElseIf TypeOf o Is Int16 Then
      Return o
    End If
  End Function
  Public Shared Function CToInt32(ByVal o As Object) As Int32
    If o Is System.DBNull.Value Then
      Return _nullReplacerInt
    ElseIf TypeOf o Is Int32 Then
      Return o
    End If
  End Function
  Public Shared Function CToInt64(ByVal o As Object) As Int64
    If o Is System.DBNull.Value Then
      Return _nullReplacerInt
    ElseIf TypeOf o Is Int64 Then
      Return o
    End If
  End Function
  Public Shared Function CToSingle(ByVal o As Object) As Single
    If o Is System.DBNull.Value Then
      Return _nullReplacerInt
    ElseIf TypeOf o Is Single Then
      Return o
    End If
  End Function

  Public Shared Function CToDouble(ByVal o As Object) As Double
    If o Is System.DBNull.Value Then
      Return _nullReplacerInt
    ElseIf TypeOf o Is Double Then
      Return o
    End If
  End Function

  Public Shared Function CToDecimal(ByVal o As Object) As Decimal
    If o Is System.DBNull.Value Then
      Return _nullReplacerInt
    ElseIf TypeOf o Is Decimal Then
      Return o
    End If
  End Function

  Public Shared Function CToString(ByVal o As Object) As String
    If o Is System.DBNull.Value Then
      Return _nullReplacerStr
    ElseIf TypeOf o Is String Then
      Return o
    End If
  End Function

  ''' <summary>
  ''' Dates ignore the configured value and use DateTime.MinValue for DBNull.
  ''' </summary>
  Public Shared Function CToDateTime(ByVal o As Object) As DateTime
    If o Is System.DBNull.Value Then
      Return DateTime.MinValue
    ElseIf TypeOf o Is DateTime Then
      Return o
    End If
  End Function

End Class
