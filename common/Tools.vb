''' <summary>
''' Checks and conversions for values read from the data layer. DBNull and Nothing give 0, False,
''' an empty string or DateTime.MinValue; any other value is converted.
''' </summary>
Public Module Tools

    ''' <summary>
    ''' True when the data set has a first table with at least one row.
    ''' </summary>
    Public Function ValidateDS(ByVal ds As DataSet) As Boolean
        Return Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0
    End Function

    Public Function CToInt32(ByVal o As Object) As Int32
        If Convert.IsDBNull(o) Then Return 0
        Return Convert.ToInt32(o)
    End Function

    Public Function CToBool(ByVal o As Object) As Boolean
        If Convert.IsDBNull(o) Then Return False
        Return Convert.ToBoolean(o)
    End Function

    Public Function CToString(ByVal o As Object) As String
        If Convert.IsDBNull(o) Then Return ""
        Return Convert.ToString(o)
    End Function

    Public Function CToDateTime(ByVal o As Object) As DateTime
        If Convert.IsDBNull(o) Then Return DateTime.MinValue
        Return Convert.ToDateTime(o)
    End Function

End Module
