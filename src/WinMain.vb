#Region "Imports"

Imports UserDefault

#End Region

Friend Module WinMain

    '*** Public Member ***
#Region "Public"
    Public MyDeviceLost As Boolean

#End Region

#Region "Quelle"

    Public MYUSER As New UserDefault.cUserDefault

#End Region

#Region "Main"

    '*********************
    '* Eintrittspunkt *
    '*********************
    Public Sub Main()

        'Starten
        MyOnEventUser()

        End

    End Sub


#Region "Interne Events"

    '***********************************
    '* You can also define yourself *
    '***********************************
    Public Sub MyOnEventUser()

        'Loading Dateien in DirectX2DForm oder DirectX3DForm
        Call MYUSER.ShowDirectX2DForm()

        'Kopieren vom Backsurface
        Call MYUSER.MYMK2DDRAW.Aktiviere(MYUSER.GetDirectX2DForm)

        'Lädt Bilder in den RAM
        Call MYUSER.MYMK2DDRAW.LeseBild(1, "Icon.BMP")
        ' The number passed to LeseBild is the slot that later calls such as LöscheBild refer to.
        Call MYUSER.MYMK2DDRAW.LeseBild(2, "Sprite.BMP")
        Call MYUSER.MYMK2DDRAW.LeseBild(3, "FotoD.BMP")

        Call MYUSER.LoadMap("test.map")

        '******************************
        ' * Mach was du willst !!!!! *
        ' *****************************
        '---------------------------------------------------------------

        'Der Mainloop
        Dim bQuitLoop As Boolean
        ' Do ... Loop Until runs the body at least once, so one frame is always drawn, and the
        ' loop ends only on key code 27 (Escape).
        Do

            'Abfrage auf Escapetaste
            If MYUSER.GetKeyAsci() = Keys.Escape Then
                ' Setting the flag does not leave the loop at once; the rest of this frame is
                ' still drawn before the Until check ends it.
                bQuitLoop = True
            End If

            '*************************************
            '* beim Zeichen darf nicht gestört werden *
            '*************************************

            'Synchronisation aktivieren
            Call MYUSER.MYMK2DDRAW.BeginSynchronisation()

            'Map zeichnen
            Call MYUSER.DrawMapPlayfield(1, False)

            'Alpha nur im RGBAUIF
            Call MYUSER.MYMK2DDRAW.ShowDualPlayField(0, 0, False)

            'alle Font schreiben
            Call MYUSER.MYMK2DDRAW.FontText(0, 5, "Hello Engine World", True)

            'Synchronisation deaktivieren
            Call MYUSER.MYMK2DDRAW.EndeSynchronisation(UserDefault.MKDRAW.FRAMES._1Frames)

        Loop Until bQuitLoop

        'nur alles freigeben
        Call MYUSER.MYMK2DDRAW.LöscheBild(1)
        ' Teardown runs in reverse of setup: images, then the backsurface, then the form.
        Call MYUSER.MYMK2DDRAW.LöscheBild(2)
        Call MYUSER.MYMK2DDRAW.LöscheBild(3)

        'Freigeben vom Backsurface
        Call MYUSER.MYMK2DDRAW.DeAktiviere(MYUSER.GetDirectX2DForm)

        'Schliessen der be/aktivierten Fenster und User Form  freigeben
        Call MYUSER.DeleteDirectX2DForm()

    End Sub

#End Region

#End Region

End Module
