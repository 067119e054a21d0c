''' <summary>
''' Each test works on a Form1 of its own, in a folder of its own, with dates written in the
''' invariant culture (MM/dd/yyyy).
''' </summary>
Public Class Form1Tests
    Private ReadOnly dossier As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Directory.CreateDirectory(dossier)
    End Sub

    <Fact>
    Sub Le_programme_demarre_sur_Form1_avec_ses_images_et_son_icone()
        Dim app As New Global.Gedlove.My.MyApplication()
        app.GetType().GetMethod("OnCreateMainForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(app, Nothing)
        Dim f As Form1 = Global.Gedlove.My.MyProject.Forms.Form1
        Assert.Equal(New Drawing.Size(99, 104), f.PictureBox1.Image.Size)
        Assert.Equal(New Drawing.Size(236, 50), f.PictureBox2.Image.Size)
        Assert.Equal(32, f.Icon.Width)
    End Sub
End Class
