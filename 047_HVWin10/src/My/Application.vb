' Start des Programms (Anwendungsmodell von Visual Basic): das Begrüßungsbild aus hvwAnmeld, dann das Hauptbild.
Namespace My
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(ApplicationServices.AuthenticationMode.Windows)
            EnableVisualStyles = True
            ShutdownStyle = ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            MainForm = New frmHauptbild
        End Sub

        Protected Overrides Sub OnCreateSplashScreen()
            SplashScreen = New hvwAnmeld.hvwSplashScreen
        End Sub
    End Class
End Namespace
