''' <summary>
''' Starts the geocoding stand-in (stubs/geocoder) on a free loopback port and points the
''' program's service roots (My.Settings) at it; Dispose stops it (closing its standard input)
''' and puts the roots back.
''' </summary>
Friend NotInheritable Class GeoStandIn
    Implements IDisposable

    Private ReadOnly mProc As Process
    Private ReadOnly mYahoo As String = Global.talviLor.My.Settings.YahooApiRoot
    Private ReadOnly mGoogle As String = Global.talviLor.My.Settings.GoogleApiRoot

    Public Sub New()
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim intPort As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim strDir As String = IO.Path.GetDirectoryName(GetType(GeoStandIn).Assembly.Location)
        Do Until IO.Directory.Exists(IO.Path.Combine(strDir, "stubs"))
            strDir = IO.Path.GetDirectoryName(strDir)
        Loop
        Dim psi As New ProcessStartInfo("mono", """" & IO.Path.Combine(strDir, "stubs/geocoder/bin/Debug/net48/GeoStub.exe") & """ " & intPort)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardInput = True
        mProc = Process.Start(psi)
        Assert.Equal("ready", mProc.StandardOutput.ReadLine())
        Global.talviLor.My.Settings("YahooApiRoot") = "http://127.0.0.1:" & intPort
        Global.talviLor.My.Settings("GoogleApiRoot") = "http://127.0.0.1:" & intPort
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Global.talviLor.My.Settings("YahooApiRoot") = mYahoo
        Global.talviLor.My.Settings("GoogleApiRoot") = mGoogle
        mProc.StandardInput.Close()
        If Not mProc.WaitForExit(5000) Then mProc.Kill()
    End Sub
End Class
