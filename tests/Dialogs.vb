Imports System.Reflection

''' <summary>
''' Runs a job of the program and answers the modal windows that it opens, in order, each found by
''' its title. A window that no answer names is ended after half a minute, so a job can't hang the run.
''' </summary>
Public Class Dialogs
    Private ReadOnly _answers As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private ReadOnly _unexpected As New List(Of String)

    Public Function Answer(ByVal title As String, ByVal act As Action(Of Form)) As Dialogs
        _answers.Enqueue(New KeyValuePair(Of String, Action(Of Form))(title, act))
        Return Me
    End Function

    Public Function Answer(ByVal title As String, ByVal button As String) As Dialogs
        Return Answer(title, Sub(f) Click(f, button))
    End Function

    Public Sub Run(ByVal job As Action)
        Dim lastAnswer As Date = Date.Now
        Dim answered As New HashSet(Of Form)
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Dim open = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.Modal).ToList()
                Dim wanted = If(_answers.Count > 0, open.FirstOrDefault(Function(f) f.Text = _answers.Peek().Key AndAlso Not answered.Contains(f)), Nothing)
                If wanted IsNot Nothing Then
                    lastAnswer = Date.Now
                    answered.Add(wanted)
                    Dim act As Action(Of Form) = _answers.Dequeue().Value
                    ' Answered after this tick, so that a window the answer opens is answered too.
                    wanted.BeginInvoke(New Action(Sub()
                                                      Try
                                                          act(wanted)
                                                      Catch ex As Exception
                                                          failure = If(failure, ex)
                                                      End Try
                                                      answered.Remove(wanted)
                                                  End Sub))
                ElseIf open.Count > 0 AndAlso (Date.Now - lastAnswer).TotalSeconds > 30 Then
                    ' Ends the job the shortest way that the window offers.
                    Dim unexpected As Form = open.Last()
                    _unexpected.Add(unexpected.Text)
                    lastAnswer = Date.Now
                    Dim button As Button = {"Abort", "Yes", "Cancel", "OK", "Ok"}.Select(Function(t) FindControl(Of Button)(unexpected, Function(b) b.Text = t)).FirstOrDefault(Function(b) b IsNot Nothing)
                    If button Is Nothing Then unexpected.Close() Else button.PerformClick()
                End If
            End Sub
        timer.Start()
        Try
            job()
        Finally
            timer.Stop()
        End Try
        If failure IsNot Nothing Then Throw New Exception("An answer failed", failure)
        Assert.Empty(_unexpected)
        Assert.Empty(_answers.Select(Function(a) a.Key))
    End Sub

    Public Shared Sub Click(ByVal parent As Control, ByVal text As String)
        FindControl(Of Button)(parent, Function(b) b.Text = text).PerformClick()
    End Sub

    Public Shared Function FindControl(Of T As Control)(ByVal parent As Control, ByVal match As Func(Of T, Boolean)) As T
        For Each child As Control In parent.Controls
            If TypeOf child Is T AndAlso match(DirectCast(child, T)) Then Return DirectCast(child, T)
            Dim found As T = FindControl(child, match)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Picks a folder in Mono's folder browser and presses OK.
    ''' </summary>
    Public Shared Sub ChooseFolder(ByVal dialog As Form, ByVal folder As String)
        Dim browser As FolderBrowserDialog = dialog.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
        browser.SelectedPath = folder
        Click(dialog, "OK")
    End Sub

    ''' <summary>
    ''' Types a file name into Mono's open file dialog and presses Open.
    ''' </summary>
    Public Shared Sub ChooseFile(ByVal dialog As Form, ByVal fileName As String)
        FindControl(Of ComboBox)(dialog, Function(c) c.Text = "").Text = fileName
        Click(dialog, "Open")
    End Sub
End Class
