''' <summary>
''' Tests the smaller parts the processor uses: HttpFetcher with PageLoader's per-account cookies
''' against a local HttpListener, the TextUtils helpers, and the answers and timeout of cMessageBox.
''' The site serves requests on a background thread and is stopped in a Finally. Stopping makes
''' GetContext throw, which ends the serving loop. Display returns before any answer arrives, so
''' Answer clicks through a WhenShown handler and pumps events until Results is set.
''' </summary>
Public Class OfferPartsTests

    ''' <summary>
    ''' Serves /set, which sets a cookie, /echo, which answers with the cookies it was sent, and a
    ''' 404 for anything else, on 127.0.0.1.
    ''' </summary>
    Private Shared Function StartSite(ByVal listener As Net.HttpListener) As String
        ' Port 0 lets the system pick a free port; the probe is stopped at once so the listener
        ' can register that port.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim address As String = "http://127.0.0.1:" & CType(probe.LocalEndpoint, Net.IPEndPoint).Port & "/"
        probe.Stop()
        listener.Prefixes.Add(address)
        listener.Start()
        Dim serve As New Threading.Thread(
            Sub()
                Try
                    Do
                        Dim context As Net.HttpListenerContext = listener.GetContext()
                        Dim body As String = String.Empty
                        Select Case context.Request.Url.AbsolutePath
                            Case "/set"
                                ' Path=/ makes the client send the cookie back on every path,
                                ' including /echo.
                                context.Response.Headers.Add("Set-Cookie", "session=abc; Path=/")
                                body = "hello"
                            Case "/echo"
                                ' When no cookie is sent the header is Nothing, and the body is
                                ' just "cookies:".
                                body = "cookies:" & context.Request.Headers("Cookie")
                            Case Else
                                ' GetResponse throws on this status, so FetchPage turns it into
                                ' String.Empty.
                                context.Response.StatusCode = 404
                        End Select
                        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(body)
                        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                        context.Response.Close()
                    Loop
                Catch ex As Exception
                    ' The listener was stopped.
                End Try
            End Sub) With {.IsBackground = True}
        serve.Start()
        Return address
    End Function

    <Fact>
    Public Sub FetcherKeepsEachAccountsCookiesAndGivesEmptyOnFailure()
        Dim listener As New Net.HttpListener()
        Dim site As String = StartSite(listener)
        Try
            ' A renew gives each account a fresh, empty container, so cookies left from earlier
            ' use are not sent.
            PageLoader.AccountCookies("first", True)
            PageLoader.AccountCookies("second", True)
            Assert.Equal("hello", HttpFetcher.FetchPage(site & "set", "first"))
            Assert.Equal("cookies:session=abc", HttpFetcher.FetchPage(site & "echo", "first"))
            ' The second account has its own container, so the cookie set for "first" is not sent.
            Assert.Equal("cookies:", HttpFetcher.FetchPage(site & "echo", "second"))

            ' Renewing replaces the container in mSessions; FetchPage asks with renew False and so
            ' gets the new, empty one.
            PageLoader.AccountCookies("first", True)
            Assert.Equal("cookies:", HttpFetcher.FetchPage(site & "echo", "first"))

            Assert.Equal(String.Empty, HttpFetcher.FetchPage(site & "missing", "first"))
            ' Any exception during the fetch, not only an error status, ends in String.Empty.
            Assert.Equal(String.Empty, HttpFetcher.FetchPage(StringTable.jv(-265478824), "first"))
        Finally
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub TextUtilsCutsMarkersPluralsAndPrices()
        ' Reading starts right after the marker and stops at the next "<", and the trim removes
        ' the padding spaces.
        Assert.Equal("Item ended", TextUtils.TextAfter("class=""err"">", "<p class=""err"">  Item ended </p>"))
        Assert.Equal(String.Empty, TextUtils.TextAfter("class=""err"">", "<p>fine</p>"))
        ' Only a count of 1 drops the "s"; 0 counts as plural.
        Assert.Equal({"s", "", "s"}, {TextUtils.PluralEnding(0), TextUtils.PluralEnding(1), TextUtils.PluralEnding(2)})
        Assert.Equal({"was", "were"}, {TextUtils.WasOrWere("1"), TextUtils.WasOrWere("3")})
        ' The currency sign, space and comma are dropped; digits and the dot are kept.
        Assert.Equal("1250.50", TextUtils.PriceDigits("US $1,250.50"))
    End Sub

    Private Shared Function Answer(ByVal click As String, ByVal seconds As Integer) As Integer
        ' With DefaultNo True, No is the accept button and is also what a timeout answers.
        Dim prompt As New cMessageBox With {.DefaultNo = True}
        If click IsNot Nothing Then
            ' The form is matched by the title Display gives it; clicking the named button sets
            ' Results and closes the form.
            WhenShown(Function(f) f.Text = "Offer", Sub(f) f.Controls.OfType(Of Button)().Single(Function(b) b.Text = click).PerformClick())
        End If
        prompt.Display("Accept this offer?", MsgBoxStyle.YesNo, "Offer", seconds)
        Do
            ' The click handler and the timer's Tick both run only while events are pumped here.
            Application.DoEvents()
        Loop While prompt.Results = 0
        Return prompt.Results
    End Function

    <Fact>
    Public Sub MessageBoxGivesTheButtonClickedOrTheDefaultWhenTimeRunsOut()
        Assert.Equal(CInt(vbYes), Answer("Yes", 30))
        Assert.Equal(CInt(vbNo), Answer("No", 30))
        ' No click and one second: the 1000 ms Tick answers with the default, No.
        Assert.Equal(CInt(vbNo), Answer(Nothing, 1))
        ' Every answer closed its form, so no form titled "Offer" is left open.
        Assert.Empty(Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Text = "Offer"))
    End Sub

End Class
