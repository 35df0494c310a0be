''' <summary>
''' Checks frmOptions as a modal dialog. Values set before ShowDialog must appear in the named
''' controls, edits confirmed with the accept button must come back through the properties, and the
''' cancel button must give Cancel.
''' </summary>
Public Class OptionsTests
    ' Set up as frmMain sets it up for "/c".
    Private ReadOnly Options As New frmOptions With {.Product = "MessagePoint", .Version = "3.0.0.0", .Subscription = False,
        .Presentation = "/a.pptx", .EndOnKeyboard = True, .EndOnMouse = False, .StartMode = MessagePoint.enumStartMode.AsProcess}

    Private Function Control(Name As String) As Object
        ' Finds only direct children of the form by name, and gives Nothing for any other name.
        Return Options.Controls(Name)
    End Function

    <Fact>
    Public Sub ShowsTheValuesAndOkHandsBackTheEdits()
        Dim Seen As String = ""
        AddHandler Options.Shown, Sub()
                                      Seen = $"{Control("lblProduct").Text}|{Control("txtPresentation").Text}|{Control("chkEndOnKeyboard").Checked}|{Control("chkEndOnMouse").Checked}|{Control("cboStartMode").SelectedIndex}"
                                      Control("txtPresentation").Text = "/b.pptx"
                                      Control("chkEndOnKeyboard").Checked = False
                                      Control("chkEndOnMouse").Checked = True
                                      ' Index 1 must read back as AsPowerPointViewer, just as
                                      ' AsProcess is shown as index 2.
                                      Control("cboStartMode").SelectedIndex = 1
                                      ' The assert below needs this button to close the dialog
                                      ' with OK.
                                      Options.AcceptButton.PerformClick()
                                  End Sub
        Assert.Equal(DialogResult.OK, Options.ShowDialog())
        Assert.Equal("MessagePoint 3.0.0.0|/a.pptx|True|False|2", Seen)
        Assert.Equal({"/b.pptx", "False", "True", "AsPowerPointViewer"}, {Options.Presentation, Options.EndOnKeyboard.ToString, Options.EndOnMouse.ToString, Options.StartMode.ToString})
    End Sub

    <Fact>
    Public Sub CancelGivesCancel()
        AddHandler Options.Shown, Sub() Options.CancelButton.PerformClick()
        Assert.Equal(DialogResult.Cancel, Options.ShowDialog())
    End Sub
End Class
