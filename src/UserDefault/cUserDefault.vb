Namespace UserDefault

    Public Class cUserDefault

        Public MYMK2DDRAW As New MKDRAW.MK2DDRAW

        Private MyForm As Form
        Private MyTaste As Integer
        Private MyMap As String()()

        Public Sub ShowDirectX2DForm()
            MyForm = New Form With {.ClientSize = New Size(640, 480), .Text = "DirectX2DForm"}
            ' Only the latest pressed character code is kept until GetKeyAsci reads it.
            AddHandler MyForm.KeyPress, Sub(sender, e) MyTaste = AscW(e.KeyChar)
            MyForm.Show()
        End Sub

        Public Function GetDirectX2DForm() As Form
            Return MyForm
        End Function

        Public Sub DeleteDirectX2DForm()
            MyForm.Close()
        End Sub

        Public Function GetKeyAsci() As Integer
            'Fenster malen und Tasten holen
            Application.DoEvents()
            GetKeyAsci = MyTaste
            MyTaste = 0
        End Function

        Public Sub LoadMap(Datei As String)
            ' Each line becomes one row of fields split on single spaces, and rows may differ in
            ' length.
            MyMap = IO.File.ReadAllLines(Datei).Select(Function(Zeile) Zeile.Split(" "c)).ToArray()
        End Sub

        Public Sub DrawMapPlayfield(Nr As Integer, Transparent As Boolean)
            Using g = Graphics.FromImage(MYMK2DDRAW.PlayField(Nr))
                ' A transparent clear lets a lower playfield show through where no tile is drawn.
                g.Clear(If(Transparent, Color.Transparent, Color.Black))
                For Zeile = 0 To UBound(MyMap)
                    Dim Felder = MyMap(Zeile)
                    For Spalte = 0 To UBound(Felder)
                        ' Fields are compared and used as numbers; "0" is skipped, and for example
                        ' "5" in row 1, column 1 draws Bilder(5) scaled to 32x32 at (32, 32).
                        If Felder(Spalte) <> 0 Then g.DrawImage(MYMK2DDRAW.Bilder(Felder(Spalte)), Spalte * 32, Zeile * 32, 32, 32)
                    Next
                Next
            End Using
        End Sub

    End Class

End Namespace
