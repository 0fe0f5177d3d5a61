' Stand-in for the debugger's side of a dialog visualizer (Visual Studio is not rebuilt): it
' holds the debugged object and one object source for the whole dialog session, and every
' value crosses between them through a serialized stream.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms

Public Class VisualizerHost
    Implements IDialogVisualizerService, IVisualizerObjectProvider

    Private ReadOnly mTarget As Object
    Private ReadOnly mVisualizer As DialogDebuggerVisualizer
    Private ReadOnly mSource As VisualizerObjectSource

    Public Sub New(ByVal target As Object, ByVal visualizerType As Type, ByVal objectSourceType As Type)
        mTarget = target
        mVisualizer = CType(Activator.CreateInstance(visualizerType), DialogDebuggerVisualizer)
        mSource = CType(Activator.CreateInstance(objectSourceType), VisualizerObjectSource)
    End Sub

    Public Sub ShowVisualizer()
        mVisualizer.Show(Me, Me)
    End Sub

    Public Function ShowDialog(ByVal form As Form) As DialogResult Implements IDialogVisualizerService.ShowDialog
        Return form.ShowDialog()
    End Function

    Public Function GetObject() As Object Implements IVisualizerObjectProvider.GetObject
        Using stream As New MemoryStream()
            mSource.GetData(mTarget, stream)
            stream.Position = 0
            Return New BinaryFormatter().Deserialize(stream)
        End Using
    End Function

    Public Sub TransferData(ByVal outgoingData As Stream) Implements IVisualizerObjectProvider.TransferData
        mSource.TransferData(mTarget, outgoingData, New MemoryStream())
    End Sub

End Class
