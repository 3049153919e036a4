Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The start: makes Form1, through its default instance, the main form, and saves My.Settings
    ''' when the program ends.
    ''' </summary>
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OctaflowII64.Form1
        End Sub

        Private Sub SaveSettingsOnShutdown(sender As Object, e As Global.System.EventArgs) Handles Me.Shutdown
            If Not Me.SaveMySettingsOnExit Then Return
            ' Mono saves a setting left unassigned during the run as an empty value; assigning each
            ' its own value keeps it.
            For Each setting As Global.System.Configuration.SettingsProperty In Global.OctaflowII64.My.Settings.Properties
                Global.OctaflowII64.My.Settings(setting.Name) = Global.OctaflowII64.My.Settings(setting.Name)
            Next
            Global.OctaflowII64.My.Settings.Save()
        End Sub
    End Class
End Namespace
