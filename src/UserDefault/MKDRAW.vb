' Ersatz für DirectX: System.Drawing-Bitmaps statt Surfaces.
Namespace UserDefault.MKDRAW

    Public Enum FRAMES
        _1Frames = 1
    End Enum

    Public Class MK2DDRAW

        ''' <summary>
        ''' Tile images are indexed 0 to 255, and map field values select images from here.
        ''' </summary>
        Public Bilder(255) As Bitmap
        Public PlayField(2) As Bitmap
        Public Backsurface As Bitmap

        Private MyForm As Form
        Private MyStart As Date

        Public Sub Aktiviere(Fenster As Form)
            MyForm = Fenster
            ' Back buffer and both playfields take the form's client size at this moment;
            ' PlayField uses indices 1 and 2, each starting as a blank copy of the back buffer.
            Backsurface = New Bitmap(Fenster.ClientSize.Width, Fenster.ClientSize.Height)
            PlayField(1) = New Bitmap(Backsurface)
            PlayField(2) = New Bitmap(Backsurface)
        End Sub

        Public Sub DeAktiviere(Fenster As Form)
            Backsurface.Dispose()
            PlayField(1).Dispose()
            PlayField(2).Dispose()
        End Sub

        Public Sub LeseBild(Nr As Integer, Datei As String)
            Bilder(Nr) = New Bitmap(Datei)
        End Sub

        Public Sub LöscheBild(Nr As Integer)
            ' Nr must hold a loaded image; the slot is then cleared so it reads as empty.
            Bilder(Nr).Dispose()
            Bilder(Nr) = Nothing
        End Sub

        Public Sub BeginSynchronisation()
            MyStart = Now
        End Sub

        Public Sub ShowDualPlayField(X As Integer, Y As Integer, Alpha As Boolean)
            ' PlayField 2 is drawn over PlayField 1 at the same offset, so 1 shows wherever 2 is
            ' transparent; the back buffer is not cleared first.
            Using g = Graphics.FromImage(Backsurface)
                g.DrawImageUnscaled(PlayField(1), X, Y)
                g.DrawImageUnscaled(PlayField(2), X, Y)
            End Using
        End Sub

        Public Sub FontText(X As Integer, Y As Integer, Text As String, Transparent As Boolean)
            Using g = Graphics.FromImage(Backsurface)
                ' Text lands only in the back buffer and reaches the window at the next
                ' EndeSynchronisation.
                g.DrawString(Text, MyForm.Font, Brushes.White, X, Y)
            End Using
        End Sub

        Public Sub EndeSynchronisation(Frames As FRAMES)
            Using g = MyForm.CreateGraphics()
                g.DrawImageUnscaled(Backsurface, 0, 0)
            End Using
            ' Deadline is Frames/60 s after BeginSynchronisation: with _1Frames about 16.7 ms, so
            ' after 5 ms of drawing it sleeps about 11.7 ms, and past the deadline it does not
            ' sleep.
            Dim Rest = MyStart.AddSeconds(Frames / 60) - Now
            If Rest > TimeSpan.Zero Then Threading.Thread.Sleep(Rest)
        End Sub

    End Class

End Namespace
