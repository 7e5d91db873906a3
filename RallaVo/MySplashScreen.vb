Imports BralaRen.ProgramManager.ProgramManagerCommon

Public NotInheritable Class MySplashScreen

    Private Sub MySplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Werte der Assembly-Infos werden dynamisch gesetzt
        Try
            ' "ENG" is the default and is restored if reading the registry language code throws,
            ' so the translation call always gets a code.
            Dim Lang_kuerzel As String = "ENG"
            Try
                Lang_kuerzel = AnwECSRegistry.Sprachkuerzel
            Catch ex As Exception
                Debug.WriteLine(ex.ToString)
                Lang_kuerzel = "ENG"
            End Try

            Dim z_Sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            Me.lb_applicationtitle.Text = z_Sprachzugriff.translateText(3806, Lang_kuerzel, "Programm-Manager")

            Me.lb_copyright.Text = My.Application.Info.Copyright

        Catch ex As Exception
            'Write to Debugstream (additional output channel)
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try

        'Kundenlogo einbinden
        Try

            If AnwECSRegistry.existsCustomerLogo() = True Then
                Using CustomerLogo As New Bitmap(AnwECSRegistry.LayoutCustomerLogoDateinamePlusPfad)

                ' The logo is only merged if it is at most 249 wide and 99 high; for example, a
                ' 250x80 logo takes the Else branch and the background is the splash picture
                ' alone.
                If CustomerLogo.Width <= 249 And CustomerLogo.Height <= 99 Then
                    'sonst nicht einbinden

                    CustomerLogo.MakeTransparent(Color.Magenta)

                    Dim cloneRect As New Rectangle(0, 0, CustomerLogo.Width, CustomerLogo.Height)
                    Dim cloneBmp As Bitmap

                    ' Copies the whole logo into a 32bpp premultiplied ARGB bitmap, which is what
                    ' gets drawn onto the splash.
                    cloneBmp = CustomerLogo.Clone(cloneRect, Imaging.PixelFormat.Format32bppPArgb)
                    Me.BackgroundImage = mergeImages(My.Resources.Pic_New_Splash, cloneBmp)
                    cloneBmp.Dispose()
                    CustomerLogo.Dispose()

                Else
                    Me.BackgroundImage = mergeImages(My.Resources.Pic_New_Splash, Nothing)

                End If

                End Using
            End If  'CustomerLogo

        Catch ex As Exception
            'Write to Debugstream (additional output channel)
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try
    End Sub


    'Logo-Bild und Kundenlogo zusammenfügen
    Private Function mergeImages(ByVal p_pic1 As Bitmap, ByVal p_pic2 As Bitmap) As Bitmap

        Try
            ' The result canvas takes the size of the first image, so any part of the logo outside
            ' it is cut off.
            Dim Ergebnis_image As New Bitmap(p_pic1.Width, p_pic1.Height)
            Dim g As Graphics = Graphics.FromImage(Ergebnis_image)
            Dim Hoehe As Integer
            Dim Breite As Integer
            g.DrawRectangle(Pens.Black, 0, 0, Breite - 1, Hoehe - 1)
            g.DrawImage(p_pic1, 0, 0)
            If p_pic2 IsNot Nothing Then
                ' Places the logo 30 px from the right edge with its top at y=115; for example, a
                ' 500-wide splash and a 200-wide logo give x=270.
                g.DrawImage(p_pic2, p_pic1.Width - p_pic2.Width - 30, 115)
            End If

            Dim tmpErgebnis_image As Bitmap
            tmpErgebnis_image = Ergebnis_image
            g.Dispose()
            Return tmpErgebnis_image

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            ' On any drawing error the unchanged splash picture is returned instead.
            Return p_pic1
        End Try
    End Function

End Class
