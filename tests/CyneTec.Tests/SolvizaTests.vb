''' <summary>
''' Drives a solviza.prbbutton on a shown form by calling the mouse handlers of its innermost
''' picture directly. A press must turn the border black, shift the inner panel 2 pixels right and
''' raise pMouseDown only. The release must undo both and raise pClick once. The parts are reached
''' by child index, so reordering the button's controls breaks the test.
''' </summary>
Public Class SolvizaTests

    ''' <summary>
    ''' Reflection reaches the protected OnMouseDown or OnMouseUp of c and passes a single left
    ''' click at (5, 5).
    ''' </summary>
    Private Shared Sub Mouse(ByVal c As Control, ByVal method As String)
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        c.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {args})
    End Sub

    <Fact>
    Public Sub PressSinksTheButtonAndReleaseRaisesPClick()
        Using f As New Form(), b As New solviza.prbbutton()
            f.BackColor = Color.LightBlue
            b.Caption = "Ayarlar"
            f.Controls.Add(b)
            f.Show()
            Application.DoEvents()
            Dim border As Control = b.Controls(0)
            Dim inside As Control = border.Controls(1)
            Dim picture As Control = inside.Controls(0)
            Dim before = border.BackColor
            Dim left0 = inside.Left
            Dim downs = 0, clicks = 0
            AddHandler b.pMouseDown, Sub(s, e) downs += 1
            AddHandler b.pClick, Sub(s, e) clicks += 1

            Mouse(picture, "OnMouseDown")
            Assert.Equal(Color.Black.ToArgb(), border.BackColor.ToArgb())
            Assert.Equal(left0 + 2, inside.Left)
            Assert.Equal(1, downs)
            Assert.Equal(0, clicks)

            Mouse(picture, "OnMouseUp")
            Assert.Equal(before, border.BackColor)
            Assert.Equal(left0, inside.Left)
            Assert.Equal(1, clicks)
            Assert.Equal("Ayarlar", border.Controls(0).Text)
        End Using
    End Sub

End Class
