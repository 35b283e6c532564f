Imports System.IO
Imports System.Net
Imports System.Reflection
Imports Stubs

''' <summary>
''' Puzzle downloads, the version check and the error mail, through the stand-ins in stubs/.
''' </summary>
Public Class InternetTests


    Private Shared Function FreePort() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ''' <summary>
    ''' Runs the test in a Game whose web requests go to a web stand-in serving these lines.
    ''' </summary>
    Private Shared Sub WithWebStub(ByVal lines() As String, ByVal version As String, ByVal test As Action(Of Game, Grid))
        Dim fn As String = Path.GetTempFileName()
        File.WriteAllLines(fn, lines)
        Dim port As Integer = FreePort()
        Dim web As New WebStub(port, fn, version)
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
        Try
            Using frm As Game = NewGame()
                test(frm, Field(Of Grid)(frm, "Grid"))
            End Using
        Finally
            WebRequest.DefaultWebProxy = proxy
            web.Stop()
        End Try
    End Sub

#Region "Downloads"

    <Fact>
    Public Sub EachSiteLoadsItsPuzzle()
        WithWebStub({Easy, Second, Third}, "1.0.0",
                    Sub(frm, gd)
                        ' Short dates may use slashes or dots, and both become dashes to match the
                        ' date in the window title.
                        Dim day As String = Today.ToShortDateString.Replace("/", "-").Replace(".", "-")
                        ' Each entry holds the private menu method, its argument or Nothing, the
                        ' givens the page must yield and the expected end of the window title.
                        Dim loads As New List(Of Tuple(Of String, Object, String, String)) From {
                            Tuple.Create("OpenNightmare", CObj(Nothing), Easy, "Nightmare " & day),
                            Tuple.Create("OpenPony", CObj(Nothing), Easy, "One-Trick Pony " & day),
                            Tuple.Create("OpenLite", CObj(1), Second, "Lite " & day & " Modest"),
                            Tuple.Create("OpenMepham", CObj(True), Second, "MM 1: " & Today.ToString("d MMMM") & " Extreme"),
                            Tuple.Create("OpenBrainBashers", CObj(5), Third, "BB " & day & " Very Hard"),
                            Tuple.Create("OpenPlayr", CObj(4), Second, "Playr " & day & " Very Hard"),
                            Tuple.Create("OpenAU", CObj("2H"), Third, "AU " & day & " Hard")}
                        For Each load In loads
                            ' Reflection needs the exact argument count, so parameterless methods
                            ' are invoked with no arguments.
                            If load.Item2 Is Nothing Then Invoke(frm, load.Item1) Else Invoke(frm, load.Item1, load.Item2)
                            Assert.Equal(load.Item3, Givens(gd))
                            Assert.Equal(DrawMode.Pen1, gd.FillMode)
                            Assert.EndsWith(" - " & load.Item4, frm.Text)
                        Next
                    End Sub)
    End Sub

    <Fact>
    Public Sub PageWithoutAPuzzleLeavesTheGrid()
        ' A line of 81 letters holds no digits. The load must come to nothing, leaving no filled
        ' cells and the grid still in setup mode.
        WithWebStub({New String("x"c, 81)}, "1.0.0",
                    Sub(frm, gd)
                        Invoke(frm, "OpenNightmare")
                        Assert.Equal(0, gd.FillCount)
                        Assert.Equal(DrawMode.Setup, gd.FillMode)
                    End Sub)
    End Sub

    <Fact>
    Public Sub FailedConnectionIsReported()
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        ' Nothing listens on the freshly freed port, so the connection fails. Exactly one message
        ' box must report it, and the grid must stay empty.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & FreePort())
        Try
            Using frm As Game = NewGame()
                Dim messages As List(Of String) = MessagesOf(Sub() Invoke(frm, "OpenNightmare"))
                Assert.StartsWith("Error reading web page:", messages.Single())
                Assert.Equal(0, Field(Of Grid)(frm, "Grid").FillCount)
            End Using
        Finally
            WebRequest.DefaultWebProxy = proxy
        End Try
    End Sub

    <Fact>
    Public Sub VersionCheckReportsANewerRelease()
        WithWebStub({Easy}, "9.9.9",
                    Sub(frm, gd)
                        Using about As New FormAbout()
                            Dim messages As List(Of String) = MessagesOf(Sub() Invoke(about, "ButtonCheck_Click", about, EventArgs.Empty))
                            Assert.StartsWith("A more recent version 9.9.9 is available for download since " & Today.ToString("yyyy-MM-dd"), messages.Single())
                            Assert.EndsWith("Served by the stand-in.", messages.Single())
                        End Using
                    End Sub)
    End Sub

#End Region

#Region "Error Mail"

    ''' <summary>
    ''' Calls Program's own send routine in a domain that reads Sudoku.exe.config, as the program
    ''' does.
    ''' </summary>
    Public Class ReportSender
        Inherits MarshalByRefObject

        ''' <summary>
        ''' Deriving from MarshalByRefObject makes a call from the test domain cross by proxy and
        ''' run in the domain that created this object. There the private static SendErrorReport
        ''' runs with Sudoku.exe.config as the configuration in effect.
        ''' </summary>
        Public Sub Send(ByVal body As String)
            GetType(Program).GetMethod("SendErrorReport", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {body})
        End Sub
    End Class

    <Fact>
    Public Sub ErrorReportReachesTheMailServer()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim smtp As New SmtpStub(2525, folder)
        Try
            Dim setup As New AppDomainSetup()
            setup.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory
            setup.ConfigurationFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sudoku.exe.config")
            ' A domain's configuration file is fixed when the domain is created, hence a new
            ' domain. Sharing the test's base directory lets it load both the test assembly and
            ' Program.
            Dim domain As AppDomain = AppDomain.CreateDomain("Mail", Nothing, setup)
            Try
                CType(domain.CreateInstanceAndUnwrap(GetType(ReportSender).Assembly.FullName, GetType(ReportSender).FullName), ReportSender).Send("Something went wrong")
            Finally
                ' Unloading in Finally keeps the extra domain from outliving a failed send.
                AppDomain.Unload(domain)
            End Try
            Dim mail As String = File.ReadAllText(Path.Combine(folder, "mail-1.eml"))
            ' The stored mail must carry the configured recipient, the fatal-error subject and the
            ' body passed to Send.
            Assert.Contains("alex@mail.example", mail)
            Assert.Contains("Subject: Fatal error in ", mail)
            Assert.Contains("Something went wrong", mail)
        Finally
            smtp.Stop()
        End Try
    End Sub

#End Region

End Class
