' PCBgui's start: the tray icon, its menu, and the timer that locks the panel again.
Module Start

    Public language As New Language
    Public config As New Config
    ''' <summary>
    ''' While the icon's ContextMenuStrip is Nothing, the panel counts as locked.
    ''' </summary>
    Public WithEvents TrayIcon As New NotifyIcon With {.Icon = My.Resources.icona_azzurra, .Text = "PCBridge"}
    Public menuTray As New ContextMenuStrip
    ''' <summary>
    ''' At 60000 ms, the timer locks the panel again one minute after it starts.
    ''' </summary>
    Public WithEvents TimerPannello As New Timer With {.Interval = 60000}
    ''' <summary>
    ''' Exit sits in menuTray, so it can only be reached while that menu is attached.
    ''' </summary>
    Private WithEvents menuExit As ToolStripItem = menuTray.Items.Add("Exit")

    Sub Main()
        TrayIcon.Visible = True
        ' The message loop runs with no form, which keeps icon and timer events flowing until
        ' Application.Exit.
        Application.Run()
    End Sub

    Private Sub TrayIcon_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TrayIcon.Click
        ' Clicking opens the login only while the panel is locked.
        If TrayIcon.ContextMenuStrip Is Nothing Then
            LoginPannello.Show()
        End If
    End Sub

    Private Sub TimerPannello_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerPannello.Tick
        TrayIcon.ContextMenuStrip = Nothing
        ' Stopping the timer makes it fire once for each start.
        TimerPannello.Stop()
    End Sub

    Private Sub menuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuExit.Click
        ' Hiding the icon first keeps it from lingering in the tray after exit.
        TrayIcon.Visible = False
        Application.Exit()
    End Sub
End Module

Public Class Language

    ''' <summary>
    ''' The culture is read once, when Start.language is created at module load.
    ''' </summary>
    Private italiano As Boolean = Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "it"

    Public Function getInsertPsw() As String
        Return If(italiano, "Inserisci la password del pannello:", "Insert the panel password:")
    End Function

    Public Function getEntra() As String
        Return If(italiano, "Entra", "Enter")
    End Function
End Class

Public Class Config

    Public Function getServiceWeb() As String
        Return Configuration.ConfigurationManager.AppSettings("serviceWeb")
    End Function
End Class
