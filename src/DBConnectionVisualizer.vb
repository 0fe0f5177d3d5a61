Option Strict On
Option Explicit On
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.VisualStudio

' This class is the DialogDebuggerVisualizer class you will derive from to 
' implement debugger visualizer. If you want to display something you derive
' from DialogDebuggerVisualizer and do the work of creating the UI. To control
' a visualizer you derive from BlockingDebuggerVisualizer which allows you
' to provide an object source and object receiver for more advanced communication
' with the visualizer object source.
'
' Once you have created the debugger visualizer you will want to make the debugger
' visualizer available in Visual Studio so you can visualize your data. To do this
' you would use the DebuggerVisualizerAttribute.
' This attribute takes all the information needed to connect your debugger visualizer
' into visual studio. After you turn your project into a project (not a web project)
' and you have an output (a dll) you would use the following commands to register
' your visualizer with visual studio:
' 
' copy $(TargetPath) "%VSINSTALLDIR%\Common7\packages\Debugger\Visualizers"
' copy $(TargetDir)$(TargetName).pdb "%VSINSTALLDIR%\Common7\packages\Debugger\Visualizers"
'
' After doing this, all you need to do is start debugging and click on the magnifying
' glass to access the visualizers.
<Assembly: System.Diagnostics.DebuggerVisualizer(GetType(DBConnectionVisualizer), GetType(DebugeeObjectSource),
    Target:=GetType(System.Data.Common.DbConnection), Description:="DB Connection Visualizer")>

Public Class DBConnectionVisualizer
    Inherits DebuggerVisualizers.DialogDebuggerVisualizer
    Implements IDBConnectionProxy

    Private mProvider As DebuggerVisualizers.IVisualizerObjectProvider

    ''' <summary>
    ''' The dialog is modal, so the object provider is only used through the proxy members while
    ''' the user is running queries.
    ''' </summary>
    Protected Overrides Sub Show(ByVal windowService As DebuggerVisualizers.IDialogVisualizerService, ByVal objectProvider As DebuggerVisualizers.IVisualizerObjectProvider)

        ' Set up visualizer object map so it can actually be sent across the proxy
        mProvider = objectProvider
        
        windowService.ShowDialog(New QueryForm(Me))

    End Sub

    Private ReadOnly Property ConnectionString As String Implements IDBConnectionProxy.ConnectionString
        Get
            ' This returns the connection string only if no SQL is pending on the debuggee
            ' side, which holds because GetData clears the stored SQL after every call.
            Return CType(mProvider.GetObject(), String)
        End Get
    End Property

    ''' <summary>
    ''' This makes two round trips: TransferData stores the SQL in the debugged process, then
    ''' GetObject runs it. Without the first call, GetObject returns a String and this cast
    ''' fails.
    ''' </summary>
    Private Function RunQuery(ByVal sql As String) As QueryResult Implements IDBConnectionProxy.RunQuery

        Dim sqlStream As IO.Stream = GetStreamFromString(sql)
        ' The text must not be empty, because empty SQL is read on the debuggee side as a
        ' request for the connection string.
        mProvider.TransferData(sqlStream)
        Return CType(mProvider.GetObject(), QueryResult)

    End Function

    Private Function GetStreamFromString(ByVal input As String) As IO.Stream

        ' This UTF-8 encoding matches the default encoding of the StreamReader that decodes
        ' the text in GetStringFromStream.
        Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(input)
        Return New IO.MemoryStream(bytes)

    End Function

End Class
