Namespace My
    Partial Friend Class MyApplication
        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
            ' Data krótka jak w polskich ustawieniach Windows (rrrr-mm-dd), także dla późniejszych wątków.
            Dim Kultura As Global.System.Globalization.CultureInfo = CType(Global.System.Globalization.CultureInfo.CurrentCulture.Clone(), Global.System.Globalization.CultureInfo)
            Kultura.DateTimeFormat.ShortDatePattern = "yyyy-MM-dd"
            Global.System.Threading.Thread.CurrentThread.CurrentCulture = Kultura
            Global.System.Globalization.CultureInfo.DefaultThreadCurrentCulture = Kultura
        End Sub

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DS3000.Start
        End Sub
    End Class
End Namespace
