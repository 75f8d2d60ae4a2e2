Imports System.Reflection

Public Module MessageBoxes

    ''' <summary>Runs the job; each message box that it shows is answered with its OK or Yes button,
    ''' or No where its text contains no. Returns the boxes' texts.</summary>
    Public Function Answering(job As Action, Optional no As String = Nothing) As List(Of String)
        ' Each box's text is added once, on the first pass that sees that form, so the list keeps
        ' the order in which the boxes first appeared.
        Dim texts As New List(Of String)
        Dim seen As New HashSet(Of Form)
        ' Set by the calling thread once the job returns. The watcher reads it only at the top of
        ' each pass, so it may make one more pass before it stops.
        Dim done As Boolean = False
        Dim t As New Threading.Thread(Sub()
                                          Do Until done
                                              Threading.Thread.Sleep(200)
                                              Dim forms() As Form = {}
                                              ' Forms that open or close on the UI thread during
                                              ' the copy can make the enumeration throw. That pass
                                              ' then sees no forms and tries again after the next
                                              ' sleep.
                                              Try
                                                  forms = Application.OpenForms.Cast(Of Form).ToArray()
                                              Catch ex As InvalidOperationException
                                              End Try
                                              For Each f As Form In forms
                                                  ' Only forms that carry a private instance field
                                                  ' named msgbox_text are treated as message boxes.
                                                  ' The form under test and any other window are
                                                  ' passed over.
                                                  Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                                  If text IsNot Nothing AndAlso f.Visible Then
                                                      If seen.Add(f) Then texts.Add(CStr(text.GetValue(f)))
                                                      ' The window name is matched as a pattern anchored
                                                      ' at both ends, with an optional leading ampersand
                                                      ' for an accelerator. Waiting for the external
                                                      ' command to exit keeps one keystroke from
                                                      ' overlapping the next, and a box still visible on a
                                                      ' later pass is answered again.
                                                      Dim button As String = If(no IsNot Nothing AndAlso CStr(text.GetValue(f)).Contains(no), "No", "(OK|Yes)")
                                                      Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name ^&?" & button & "$ windowfocus key Return") With {.UseShellExecute = False}).WaitForExit()
                                                  End If
                                              Next
                                          Loop
                                      End Sub)
        ' The job runs on the calling thread while the watcher polls. Joining afterwards ensures
        ' no keystroke is sent after Answering returns.
        t.Start()
        job()
        done = True
        t.Join()
        Return texts
    End Function

End Module
