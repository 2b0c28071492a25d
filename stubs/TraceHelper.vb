' Stand-in for the outside library QUAVARELLib (its Errorhandling.TraceHelper), which no registry
' serves. It writes each message to System.Diagnostics.Trace.
Namespace QUAVARELLib.Errorhandling

    Public Class TraceHelper

        Public Shared Sub Msg(ByVal source As String, ByVal message As String, ByVal level As TraceLevel)
            Select Case level
                Case TraceLevel.Error
                    Trace.TraceError("{0}: {1}", source, message)
                Case TraceLevel.Warning
                    Trace.TraceWarning("{0}: {1}", source, message)
                Case Else
                    Trace.TraceInformation("{0}: {1}", source, message)
            End Select
        End Sub

    End Class

End Namespace
