Imports System.Windows.Threading

Public Class NarrationEngine
    Implements INarrationEngine

    Public Property Narrations As New List(Of INarration) Implements INarrationEngine.Narrations
    Public Property Workspace As IWorkspace Implements INarrationEngine.Workspace
    Private WithEvents _Timer As DispatcherTimer
    Private _Interval As Integer = 100
    Public Function CreateNarration(duration As Integer, text As String, source As System.Guid, references() As System.Guid) As System.Guid Implements INarrationEngine.CreateNarration
        Dim n As New Narration With {.Duration = duration, .NarrationId = Guid.NewGuid, .Text = text, .References = references, .Source = source}
        ' The download happens here and waits for the reply; a failed download replaces the text
        ' with nothing.
        If text IsNot Nothing Then
            If text.StartsWith("=") Then
                If text.ToLower.Contains("http://") Then
                    Dim url As String = GetUrl(text)
                    n.Text = WebRequest.GetWebRequest(url)
                End If
            End If
        End If
        _Narrations.Add(n)
        Return n.NarrationId
    End Function

    Private Function GetUrl(text As String) As String
        Dim url As String = ""
        If text IsNot Nothing Then
            Dim start As Integer = text.IndexOf("http://", StringComparison.OrdinalIgnoreCase)
            Dim urlEnd As Integer = text.IndexOf(" ", start)
            If urlEnd < 0 Then urlEnd = text.Length
            Dim length As Integer = urlEnd - start
            url = text.Substring(start, length)
        End If
        Return url
    End Function

    Private Sub _Timer_Tick(sender As Object, e As EventArgs) Handles _Timer.Tick
        Dim toRemove As New List(Of Narration)
        Dim narrateString As String = ""
        If _Narrations.Count > 0 Then
            For Each narration As INarration In _Narrations
                ' Duration 1000 at the 100 ms interval gives 10 iterations, so CurrentTime climbs
                ' by 100 and the text shows for 10 ticks; a zero duration is removed on the first
                ' tick unseen.
                If narration.CurrentTime < narration.Duration Then
                    Dim iterations As Double = narration.Duration / _Interval
                    narration.CurrentTime += narration.Duration / iterations
                    narrateString &= narration.Text & "  "
                Else
                    toRemove.Add(narration)
                End If
            Next
        End If
        ' Written every tick, so the display clears once no narration is active.
        Workspace.Narration = narrateString

        If toRemove.Count > 0 Then
            For Each narration As Narration In toRemove
                _Narrations.Remove(narration)
            Next
        End If
    End Sub


    Public Sub New()
        _Timer = New DispatcherTimer
        _Timer.Interval = New TimeSpan(0, 0, 0, 0, _Interval)
        _Timer.Start()
    End Sub
End Class
