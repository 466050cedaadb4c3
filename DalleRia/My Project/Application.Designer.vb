Option Strict On
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            ' The splash runs on this thread (frmDalnoNex_Load hides it), not on the framework's
            ' splash thread.
            Global.DalleRia.frmSplashScreen.Show()
            Global.System.Windows.Forms.Application.DoEvents()
            ' The default instance of frmDalnoNex is the window DefaultGTX.objDraviRix holds.
            Global.DalleRia.My.MyProject.Forms.m_frmDalnoNex = Global.DalleRia.DefaultGTX.objDraviRix
            Global.DalleRia.StartupOptions.Load()
            Me.MainForm = Global.DalleRia.frmDalnoNex
        End Sub
    End Class

End Namespace
