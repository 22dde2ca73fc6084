Imports System.Net
Imports System.Net.Sockets

''' <summary>JANデータ自動更新 against the stand-in MEDIS server, reached through http_proxy.</summary>
Public Class JanUpdateTests

    <Fact>
    Public Sub UpdateInstallsTheNewestDataThenSaysItIsCurrent()
        ' Each test gets its own home, so the two child runs below share only what this one leaves
        ' on disk.
        Dim home As String = Harness.NewHome()
        ' shoki '1' with kousin_day today sets up a normal start, as in MonthlyTests.
        Harness.Sql(Harness.Db(home), "UPDATE kousin SET shoki = '1', kousin_day = ? WHERE number = '1'", Harness.Era(Today))
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim server As Process = Process.Start("mono", String.Format("""{0}"" ""{1}"" {2}",
            Path.Combine(Harness.Root, "stubs", "medis", "bin", "Debug", "net48", "MedisServer.exe"),
            Path.Combine(Harness.Root, "stubs", "medis", "archives"), port))
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port & "/")
        Try
            ' The server is up once it takes a connection; under load Mono may take more than a second.
            Harness.WaitFor(Function()
                                Try
                                    ' A connect that succeeds means the server is listening. A
                                    ' refused one throws SocketException, and WaitFor tries again.
                                    Using c As New TcpClient("127.0.0.1", port)
                                    End Using
                                    Return True
                                Catch ex As SocketException
                                    Return False
                                End Try
                            End Function, "the MEDIS stand-in")
            ' The first child installs the data; the second starts afresh from the files and
            ' database the first one wrote.
            Harness.RunChild("JanUpdateTests.Update", home)
            ' Both MEDIS.TXT and a copy named by the version date are expected in weltera_stock.
            Assert.True(File.Exists(Path.Combine(home, "weltera_stock", "MEDIS.TXT")))
            Assert.True(File.Exists(Path.Combine(home, "weltera_stock", "medis20261201.txt")))
            Harness.RunChild("JanUpdateTests.Current", home)
        Finally
            server.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub UnreachableServerEndsWithANotice()
        Dim home As String = Harness.NewHome()
        Harness.Sql(Harness.Db(home), "UPDATE kousin SET shoki = '1', kousin_day = ? WHERE number = '1'", Harness.Era(Today))
        ' http_proxy at a port where nothing listens: every request is refused.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & DirectCast(probe.LocalEndpoint, IPEndPoint).Port & "/")
        ' The listener is stopped before the child runs, so the port is free and every connect to
        ' it is refused.
        probe.Stop()
        Harness.RunChild("JanUpdateTests.Unreachable", home)
    End Sub

    Public Shared Sub Unreachable()
        Harness.Start(Sub()
                          Dim menu As Form = Harness.FindForm("Form6")
                          ' Yes starts the update at its question, and OK dismisses the notice
                          ' that follows.
                          Harness.Answer("Yes", "OK")
                          Harness.Click(menu, "Button14")
                          ' Messages(1) is the second message: the notice that comes after the
                          ' question.
                          Assert.Equal("インターネットに接続されていません", Harness.Messages(1))
                          ' After the notice the menu is usable again, and Form41 was never
                          ' opened.
                          Assert.True(menu.Enabled AndAlso Harness.FindForm("Form41") Is Nothing)
                      End Sub)
    End Sub

    Public Shared Sub Update()
        Harness.Start(Sub()
                          Dim menu As Form = Harness.FindForm("Form6")
                          ' NO DATA is the menu's version label while no JAN data are installed.
                          Assert.Equal("NO DATA", Harness.Ctl(Of Label)(menu, "Label2").Text)
                          Harness.Answer("Yes")
                          Harness.Click(menu, "Button14")
                          Dim f As Form = Harness.WaitForm("Form41")
                          ' Form41 shows the installed version as なし and the server's newest as
                          ' 2026年12月01日, the date in the medis20261201.txt name the test checks.
                          Assert.Equal("なし", Harness.Ctl(Of Label)(f, "Label2").Text)
                          Assert.Equal("2026年12月01日", Harness.Ctl(Of Label)(f, "Label4").Text)
                          ' OK answers the 更新しました notice that the install started by Button1 ends
                          ' with.
                          Harness.Answer("OK")
                          Harness.Click(f, "Button1")
                          Assert.Contains("JANデータを更新しました", Harness.Messages)
                          ' The menu's label now carries the new version, followed by 版.
                          Assert.Equal("2026年12月01日版", Harness.Ctl(Of Label)(menu, "Label2").Text)
                          Assert.True(menu.Enabled)
                          ' A JAN that only the new data hold is found by バーコード入力.
                          Harness.Click(menu, "Button4")
                          Dim scan As Form = Harness.WaitForm("Form15")
                          ' A hit fills TextBox3 with the drug code that the scanned JAN maps to.
                          Harness.Ctl(Of TextBox)(scan, "TextBox1").Text = "4987000000042"
                          Harness.Click(scan, "Button1")
                          Assert.Equal("620001606", Harness.Ctl(Of TextBox)(scan, "TextBox3").Text)
                      End Sub)
    End Sub

    Public Shared Sub Current()
        ' No answers the start-up question before the menu is up.
        Harness.Answer("No")
        Harness.Start(Sub()
                          Dim menu As Form = Harness.FindForm("Form6")
                          Assert.Equal("2026年12月01日版", Harness.Ctl(Of Label)(menu, "Label2").Text)
                          Harness.Answer("Yes")
                          Harness.Click(menu, "Button14")
                          Dim f As Form = Harness.WaitForm("Form41")
                          ' With the newest version installed, Form41 says so and keeps Button1
                          ' disabled. Closing it hands control back to the menu.
                          Assert.Equal("JANデータは最新です", Harness.Ctl(Of Label)(f, "Label5").Text)
                          Assert.False(Harness.Ctl(Of Button)(f, "Button1").Enabled)
                          f.Close()
                          Assert.True(menu.Enabled)
                      End Sub)
    End Sub

End Class
