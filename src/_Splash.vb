''' <summary>
''' Shows product details and images at load. On the first timer tick it hides itself and either
''' processes a file without UI or opens the main form.
''' </summary>
Public Class _Splash
    Private Sub frmSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Timer1.Enabled = True
        Label1.Text = General.ProductDesc
        Label2.Text = General.ProductType & " " & General.ProductVer
        Label3.Text = General.ProductVendor

        ' OpenRead throws if splash.jpg or logo.jpg is missing from the General.App folder.
        PictureBox2.Image = System.Drawing.Image.FromStream(System.IO.File.OpenRead(General.App & "\splash.jpg"))
        PictureBox4.Image = System.Drawing.Image.FromStream(System.IO.File.OpenRead(General.App & "\logo.jpg"))
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' Stopping first keeps the handler to a single run. ShowDialog blocks here until the main
        ' form closes, so the splash form stays alive but hidden while the main form is open.
        Timer1.Stop()
        Me.Hide()

        If General.SupressUI Then
            General.ProcessFile()
        Else
            General.Mainform.ShowDialog()
        End If
    End Sub
    
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click

    End Sub
End Class
