' Plain stand-in for the Application Insights SDK for Windows apps, which no registry here serves.
' It sends nothing: no telemetry service can be reached from these machines.
Namespace Microsoft.ApplicationInsights
    <Flags>
    Public Enum WindowsCollectors
        Metadata = 1
        Session = 2
    End Enum

    Public Class WindowsAppInitializer
        Public Shared Function InitializeAsync(collectors As WindowsCollectors) As Task
            Return Task.CompletedTask
        End Function
    End Class
End Namespace
