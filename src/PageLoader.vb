''' <summary>
''' Each account's session on the site: its own cookies. The site's sign-in is not part of this
''' program's code here.
''' </summary>
Module PageLoader

    Private ReadOnly mSessions As New Dictionary(Of String, Net.CookieContainer)

    ''' <summary>
    ''' The account's cookies: a new container when renew is True or the account has none yet,
    ''' else the one it has.
    ''' </summary>
    Public Function AccountCookies(ByVal accountName As String, ByVal renew As Boolean) As Net.CookieContainer
        If renew OrElse Not mSessions.ContainsKey(accountName) Then
            mSessions(accountName) = New Net.CookieContainer()
        End If
        Return mSessions(accountName)
    End Function

End Module
