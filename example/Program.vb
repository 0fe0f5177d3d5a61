' Does the debugger's part: opens a connection, finds the visualizer registered for its type and
' shows it on that connection through the host in stubs/.
' Usage: Example.exe <provider invariant name> <connection string>
Imports System.Data.Common
Imports Microsoft.VisualStudio.DebuggerVisualizers

Public Module Program

    Sub Main(ByVal args() As String)
        Using connection As DbConnection = DbProviderFactories.GetFactory(args(0)).CreateConnection()
            connection.ConnectionString = args(1)
            connection.Open()
            HostFor(connection).ShowVisualizer()
        End Using
    End Sub

    ''' <summary>
    ''' Hosts the visualizer whose DebuggerVisualizer attribute targets the connection's type.
    ''' </summary>
    Public Function HostFor(ByVal connection As DbConnection) As VisualizerHost
        Dim registration As DebuggerVisualizerAttribute = GetType(DalriTro.Diagnostics.DBVisualizer.DBConnectionVisualizer).Assembly _
            .GetCustomAttributes(GetType(DebuggerVisualizerAttribute), False).Cast(Of DebuggerVisualizerAttribute)() _
            .First(Function(a) a.Target.IsInstanceOfType(connection))
        Return New VisualizerHost(connection, Type.GetType(registration.VisualizerTypeName),
                                  Type.GetType(registration.VisualizerObjectSourceTypeName))
    End Function

End Module
