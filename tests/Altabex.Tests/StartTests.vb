Public Class StartTests

    <Fact>
    Public Sub SplashImageIsEmbedded()
        Dim program As System.Reflection.Assembly = System.Reflection.Assembly.Load("Altabex")
        Using stream As System.IO.Stream = program.GetManifestResourceStream("Altabex.nhs_altabex_splash.png")
            Assert.NotNull(New System.Drawing.Bitmap(stream))
        End Using
    End Sub

End Class
