Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

Public Class Tests

    <Fact>
    Public Sub MainloopZeigtMapBisEscape()
        Dim Kachel, Leer As Color, Schritt As Integer
        ' A Forms timer ticks on the UI thread, so these steps interleave with the loop inside
        ' MyOnEventUser.
        Dim Uhr As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler Uhr.Tick,
            Sub()
                Schritt += 1
                If Schritt = 3 Then Tippe("x"c)
                ' At step 6 (about 600 ms), pixel (48,48) in tile row 1, column 1 and (16,48) in
                ' row 1, column 0 are sampled, then Escape ends the loop.
                If Schritt = 6 Then
                    Dim Bild = WinMain.MYUSER.MYMK2DDRAW.Backsurface
                    Kachel = Bild.GetPixel(48, 48)
                    Leer = Bild.GetPixel(16, 48)
                    Tippe(ChrW(Keys.Escape))
                End If
            End Sub
        WinMain.MyOnEventUser()
        Assert.Equal(Color.Blue.ToArgb(), Kachel.ToArgb())
        Assert.Equal(Color.Black.ToArgb(), Leer.ToArgb())
        Assert.Empty(WinMain.MYUSER.MYMK2DDRAW.Bilder.OfType(Of Bitmap))
        Assert.True(WinMain.MYUSER.GetDirectX2DForm().IsDisposed)
    End Sub

    Private Sub Tippe(Zeichen As Char)
        ' Raises the form's KeyPress event through its protected OnKeyPress, as a real key press
        ' would.
        GetType(Form).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(WinMain.MYUSER.GetDirectX2DForm(), {New KeyPressEventArgs(Zeichen)})
    End Sub

End Class
