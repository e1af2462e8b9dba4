Imports System.Threading

''' <summary>
''' Answers modal dialogs the way a person would: waits for an open form that matches, then runs
''' the given steps on the UI thread (typing into its controls, clicking its buttons).
''' </summary>
Public NotInheritable Class UiDriver
    Private Sub New()
    End Sub

    ''' <summary>Runs the steps on the first open form of type T, in the background; returns at once.</summary>
    Public Shared Function OnForm(Of T As Form)(ByVal steps As Action(Of T)) As Thread
        Return OnForm(Function(f) TypeOf f Is T, Sub(f) steps(DirectCast(f, T)))
    End Function

    Public Shared Function OnForm(ByVal match As Func(Of Form, Boolean), ByVal steps As Action(Of Form)) As Thread
        Dim th As New Thread(Sub()
                                 Dim deadline As Date = Date.Now.AddSeconds(30)
                                 While Date.Now < deadline
                                     Dim found As Form = Nothing
                                     Try
                                         For Each f As Form In Application.OpenForms
                                             If f.Visible AndAlso f.IsHandleCreated AndAlso match(f) Then found = f
                                         Next
                                     Catch ex As InvalidOperationException
                                     End Try
                                     If found IsNot Nothing Then
                                         Thread.Sleep(300)
                                         found.Invoke(Sub() steps(found))
                                         Return
                                     End If
                                     Thread.Sleep(100)
                                 End While
                             End Sub)
        th.IsBackground = True
        th.Start()
        Return th
    End Function

    ''' <summary>Finds a control by name anywhere on the form.</summary>
    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return DirectCast(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Shared Sub Click(ByVal parent As Control, ByVal name As String)
        Dim b As Button = Find(Of Button)(parent, name)
        b.Focus()
        b.PerformClick()
    End Sub

    ''' <summary>With DIALOG_SHOTS set to a folder, saves a picture of the screen there (to look at a dialog once).</summary>
    Public Shared Sub Shot(ByVal name As String)
        Dim dir As String = Environment.GetEnvironmentVariable("DIALOG_SHOTS")
        If String.IsNullOrEmpty(dir) Then Return
        Application.DoEvents()
        Diagnostics.Process.Start("import", "-window root " & IO.Path.Combine(dir, name & ".png")).WaitForExit()
    End Sub
End Class
