' Stand-in for the part of Visual Studio's Microsoft.VisualStudio.DebuggerVisualizers library
' that the visualizer calls. Visual Studio is not rebuilt; VisualizerHost plays the debugger.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms

''' <summary>
''' A visualizer that shows its data in a modal dialog.
''' </summary>
Public MustInherit Class DialogDebuggerVisualizer

    Protected Friend MustOverride Sub Show(ByVal windowService As IDialogVisualizerService,
                                           ByVal objectProvider As IVisualizerObjectProvider)

End Class

''' <summary>
''' Lets a visualizer show its dialog.
''' </summary>
Public Interface IDialogVisualizerService

    Function ShowDialog(ByVal form As Form) As DialogResult

End Interface

''' <summary>
''' The visualizer's side of the boundary: it reaches the object source in the debugged
''' process only through streams.
''' </summary>
Public Interface IVisualizerObjectProvider

    Function GetObject() As Object

    Sub TransferData(ByVal outgoingData As Stream)

End Interface

''' <summary>
''' Runs in the debugged process and writes the object that the visualizer asks for.
''' </summary>
Public Class VisualizerObjectSource

    ''' <summary>
    ''' Serializes target into outgoingData, so it must be serializable.
    ''' </summary>
    Public Overridable Sub GetData(ByVal target As Object, ByVal outgoingData As Stream)
        Dim formatter As New BinaryFormatter()
        formatter.Serialize(outgoingData, target)
    End Sub

    ''' <summary>
    ''' A source that takes no data from the visualizer ignores it.
    ''' </summary>
    Public Overridable Sub TransferData(ByVal target As Object, ByVal incomingData As Stream,
                                        ByVal outgoingData As Stream)
    End Sub

End Class
