' Drop-down of the known colours with a swatch each; picking one raises SelectedColorChanged.
Public Class ColorCombobox
    Inherits ComboBox

    Public Enum ColorEnum
        KnownColor
    End Enum

    Public Enum FocusStyleEnum
        IDE
    End Enum

    Public Event SelectedColorChanged(ByVal SelectedColor As Color)

    Private clrSelected As Color = Color.Empty

    Public Property ColorType As ColorEnum = ColorEnum.KnownColor
    Public Property FocusStyle As FocusStyleEnum = FocusStyleEnum.IDE

    Public Sub New()
        ' Owner-draw fixed makes OnDrawItem paint every row, and DropDownList stops the user
        ' typing a value that is not one of the Items.
        DrawMode = DrawMode.OwnerDrawFixed
        DropDownStyle = ComboBoxStyle.DropDownList
        For Each k As KnownColor In [Enum].GetValues(GetType(KnownColor))
            Dim c As Color = Color.FromKnownColor(k)
            ' System colours are skipped. Each item is stored as a Color value, which
            ' OnSelectedIndexChanged and OnDrawItem cast back from Items.
            If Not c.IsSystemColor Then Items.Add(c)
        Next
    End Sub

    Public Property SelectedColor As Color
        Get
            Return clrSelected
        End Get
        Set(ByVal value As Color)
            clrSelected = value
            ' IndexOf compares Color values. A colour not in the list, such as one made with
            ' FromArgb, gives -1: the selection clears, but clrSelected keeps the value.
            SelectedIndex = Items.IndexOf(value)
        End Set
    End Property

    ' A pick (by the user, or through SelectedIndex/SelectedItem) sets SelectedColor and raises the event.
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        ' Index -1 means the selection was cleared, so clrSelected stays as it is and no event is
        ' raised.
        If SelectedIndex < 0 Then Exit Sub
        clrSelected = CType(Items(SelectedIndex), Color)
        RaiseEvent SelectedColorChanged(clrSelected)
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        e.DrawBackground()
        If e.Index >= 0 Then
            Dim c As Color = CType(Items(e.Index), Color)
            ' The swatch sits 2 px in from the row's corner, is 18 px wide and 5 px shorter than
            ' the row. For example, a row at Y=40 with height 20 gives a swatch at (X+2, 42, 18,
            ' 15), with the text 3 px to its right.
            Dim r As New Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2, 18, e.Bounds.Height - 5)
            Using b As New SolidBrush(c)
                e.Graphics.FillRectangle(b, r)
            End Using
            e.Graphics.DrawRectangle(Pens.Black, r)
            TextRenderer.DrawText(e.Graphics, c.Name, e.Font, New Point(r.Right + 3, e.Bounds.Y), e.ForeColor)
        End If
        e.DrawFocusRectangle()
    End Sub
End Class
