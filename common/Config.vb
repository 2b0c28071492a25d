''' <summary>
''' Settings of the host program, read from the appSettings of its configuration file. In use:
''' NullReplaceValue, CacheMeldungstexte and ConnectionString.
''' </summary>
Public Class Config

    ''' <summary>
    ''' Returns Nothing for a setting that is not there.
    ''' </summary>
    Public Shared Function GetParameterValue(ByVal name As String) As String
        Return System.Configuration.ConfigurationManager.AppSettings(name)
    End Function

End Class
