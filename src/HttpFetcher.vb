Module HttpFetcher

    ''' <summary>
    ''' GETs the url with the account's cookies and returns the page's text, or String.Empty on any
    ''' failure, since the callers test for an empty page.
    ''' </summary>
    Public Function FetchPage(ByVal url As String, ByVal accountName As String) As String
        Try
            Dim request As Net.HttpWebRequest = CType(Net.WebRequest.Create(url), Net.HttpWebRequest)
            request.CookieContainer = PageLoader.AccountCookies(accountName, False)
            Using response As Net.WebResponse = request.GetResponse(), reader As New IO.StreamReader(response.GetResponseStream())
                Return reader.ReadToEnd()
            End Using
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

End Module
