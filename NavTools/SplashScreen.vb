#Region "Imports"


#End Region 'Imports

Public NotInheritable Class SplashScreen

    Private Shared m_SplashScreenForm As SplashScreenForm

    ''' <summary>
    ''' Diese Methode öffnet den Splash Screen (sofern noch nicht offen).
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub ShowSplashScreen()
        If m_SplashScreenForm Is Nothing Then
            m_SplashScreenForm = New SplashScreenForm
            m_SplashScreenForm.ShowSplashScreenForm()
        End If
    End Sub

    ''' <summary>
    ''' Diese Methode schließt den Splash Screen (sofern noch offen)
    ''' </summary>
    Public Shared Sub CloseSplashScreen()
        If m_SplashScreenForm IsNot Nothing Then
            m_SplashScreenForm.CloseSplashScreenForm()
            m_SplashScreenForm = Nothing
        End If
    End Sub

End Class 'SplashScreen
