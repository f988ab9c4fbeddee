Imports System.Collections.Concurrent
Imports System.Net
Imports System.Reflection
Imports System.Web.Services.Protocols
Imports WebService.BLZ
Imports Xunit

''' <summary>
''' xUnit makes a new instance for each test, so each test starts its own listener on port 8095 and
''' Dispose closes it; tests run one at a time, so the port is never taken twice.
''' </summary>
Public Class WebServiceTests
    Implements IDisposable

    Private Const Address As String = "http://localhost:8095/axis2/services/BLZService"
    Private ReadOnly server As HttpListener = BLZServer.Start(8095)
    Private ReadOnly service As BLZService
    ''' <summary>
    ''' getBankCompleted may fire on another thread; its arguments are queued here so the test
    ''' thread can wait for them.
    ''' </summary>
    Private ReadOnly completed As New BlockingCollection(Of getBankCompletedEventArgs)

    Public Sub New()
        ' Mono's settings provider reads only the .config of the program that was started, and a
        ' test run is none: the setting is given here as the example program's .config gives it.
        WebService.MySettings.Default("WebService_BLZ_BLZService") = Address
        service = New BLZService()
        AddHandler service.getBankCompleted, Sub(sender, e) completed.Add(e)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Close()
    End Sub

    ' The next getBankCompleted, waited for ten seconds at most.
    Private Function NextCompletion() As getBankCompletedEventArgs
        Dim e As getBankCompletedEventArgs = Nothing
        ' A completion that does not come within 10000 ms fails the test instead of hanging it.
        Assert.True(completed.TryTake(e, 10000))
        Return e
    End Function

    <Fact>
    Public Sub TheExampleLooksUpItsCodesAtTheAddressOfItsConfig()
        ' The example runs as its own process under mono, so it takes the address from its own
        ' .config rather than from the setting made in the constructor.
        Dim run As New ProcessStartInfo("mono", "BankLookup.exe 37040044 12345678") With {
            .WorkingDirectory = IO.Path.GetDirectoryName(GetType(WebServiceTests).Assembly.Location), .UseShellExecute = False, .RedirectStandardOutput = True}
        Using example As Process = Process.Start(run)
            ' Each line is code, bezeichnung, bic, then plz and ort; an unknown code prints the
            ' fault message instead.
            Assert.Equal({"37040044: Commerzbank, COBADEFFXXX, 50447 Köln", "12345678: Keine Bank zur BLZ 12345678 gefunden"},
                         example.StandardOutput.ReadToEnd().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
        End Using
    End Sub

    <Fact>
    Public Sub GetBankGivesTheBankOfTheCode()
        Dim details As detailsType = service.getBank("37040044")
        Assert.Equal({"Commerzbank", "COBADEFFXXX", "50447", "Köln"}, {details.bezeichnung, details.bic, details.plz, details.ort})
    End Sub

    <Fact>
    Public Sub AnUnknownCodeIsAFault()
        Assert.Throws(Of SoapException)(Function() service.getBank("12345678"))
    End Sub

    <Fact>
    Public Sub GetBankAsyncCompletesWithTheResultOrTheError()
        service.getBankAsync("10020890")
        Dim e As getBankCompletedEventArgs = NextCompletion()
        Assert.Equal("HYVEDEMM488", e.Result.bic)
        ' The second argument is the user state, handed back unchanged in the completion.
        service.getBankAsync("12345678", "unknown")
        e = NextCompletion()
        Assert.Equal("unknown", e.UserState)
        Assert.IsType(Of SoapException)(e.Error)
        ' With Error set, reading Result throws a TargetInvocationException around that error.
        Assert.Throws(Of TargetInvocationException)(Function() e.Result)
    End Sub

    <Fact>
    Public Sub CancelAsyncCancelsThePendingCall()
        service.getBankAsync("10020890", "call")
        ' Cancelled by the same user state as the call, right after starting it.
        service.CancelAsync("call")
        Assert.True(NextCompletion().Cancelled)
    End Sub

    <Fact>
    Public Sub OnlyLeavingLocalhostDropsDefaultCredentialsNotSetByTheCaller()
        Assert.Equal(Address, service.Url)
        Assert.True(service.UseDefaultCredentials)
        ' Moving to another port on localhost keeps the default credentials; moving to another
        ' host drops them, unless the caller set them, as below.
        service.Url = "http://localhost:8096/axis2/services/BLZService"
        Assert.True(service.UseDefaultCredentials)
        service.Url = "http://bank.example/axis2/services/BLZService"
        Assert.False(service.UseDefaultCredentials)

        Dim explicitly As New BLZService() With {.UseDefaultCredentials = True}
        explicitly.Url = "http://bank.example/axis2/services/BLZService"
        Assert.True(explicitly.UseDefaultCredentials)
    End Sub

End Class
