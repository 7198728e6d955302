' Splash form with an empty Load handler and no logic of its own.
Option Strict On
Option Explicit On

Public NotInheritable Class hvwSplashScreen

    Private Sub hvwSplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
