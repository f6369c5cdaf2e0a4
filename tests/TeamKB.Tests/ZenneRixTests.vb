Imports ZenneRix

Public Class ZenneRixTests

    <Fact>
    Public Sub PickInColorComboboxRaisesSelectedColorChangedWithThatColour()
        Using cc As New ColorCombobox()
            Dim picked As New List(Of Color)
            ' The handler records each colour the event passes, so the check below also proves it
            ' fired exactly once.
            AddHandler cc.SelectedColorChanged, Sub(c As Color) picked.Add(c)
            cc.SelectedItem = Color.Red
            Assert.Equal({Color.Red}, picked.ToArray())
            Assert.Equal(Color.Red, cc.SelectedColor)
        End Using
    End Sub

    <Fact>
    Public Sub HTMLEditorReturnsTheMarkupItWasGivenWithoutABrowserEngine()
        Using f As New Form(), ed As New HTMLEditor()
            f.Controls.Add(ed)
            ' The editor is shown on a form before HTML is set; the markup then comes back exactly
            ' as given.
            f.Show()
            ed.HTML = "<p>Dear <b>TKB_CUSTOMER</b></p>"
            Assert.Equal("<p>Dear <b>TKB_CUSTOMER</b></p>", ed.HTML)
        End Using
    End Sub

End Class
