<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs frmFPTest as its user does: shows it, runs oAct on it, and answers each modal dialog that
''' opens meanwhile. A message box is read and closed with OK. Any other dialog takes the next
''' answer: the button of that text is pressed, or, where the dialog has a text box and the answer
''' is no button's, the answer is typed and OK pressed. Returns what the dialogs showed.
''' </summary>
Module FormDriver

    Function Drive(ByVal oAct As Action(Of FPTest.frmFPTest), ByVal ParamArray sAnswers() As String) As List(Of String)
        Dim oSeen As New List(Of String)
        Dim oAnswers As New Queue(Of String)(sAnswers)
        Dim oAnswered As New HashSet(Of Form)
        Dim oFailure As Exception = Nothing
        Dim frm As New FPTest.frmFPTest
        Dim oTimer As New Timer With {.Interval = 50}

        AddHandler oTimer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If f.Modal AndAlso f.Visible AndAlso oAnswered.Add(f) Then
                                            Answer(f, oAnswers, oSeen)
                                        End If
                                    Next
                                End Sub
        AddHandler frm.Shown, Sub()
                                  Try
                                      oAct(frm)
                                  Catch ex As Exception
                                      oFailure = ex
                                  End Try
                                  If Not frm.IsDisposed Then frm.Close()
                              End Sub
        oTimer.Start()
        Application.Run(frm)
        oTimer.Dispose()
        If oFailure IsNot Nothing Then Throw New Exception("In the form: " & oFailure.Message, oFailure)
        Return oSeen
    End Function

    Private Sub Answer(ByVal f As Form, ByVal oAnswers As Queue(Of String), ByVal oSeen As List(Of String))
        Dim oText = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If oText IsNot Nothing Then
            oSeen.Add(CStr(oText.GetValue(f)))
            f.DialogResult = DialogResult.OK
            Return
        End If
        Dim oControls = AllControls(f)
        oSeen.Add(f.Text & ": " & String.Join(" ", oControls.OfType(Of Label).Select(Function(l) l.Text)))
        Dim sAnswer = If(oAnswers.Count > 0, oAnswers.Dequeue(), "Cancel")
        Dim btn = oControls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = sAnswer)
        If btn Is Nothing Then
            oControls.OfType(Of TextBox).First().Text = sAnswer
            btn = oControls.OfType(Of Button).First(Function(b) b.Text = "OK")
        End If
        btn.PerformClick()
    End Sub

    Private Function AllControls(ByVal oParent As Control) As List(Of Control)
        Dim oAll As New List(Of Control)
        For Each c As Control In oParent.Controls
            oAll.Add(c)
            oAll.AddRange(AllControls(c))
        Next
        Return oAll
    End Function

End Module
