' Stand-in for Microsoft.WindowsMobile.PocketOutlook (Windows Mobile only): the mail accounts of
' the device are read from a plain text file, one account name a line, whose path is given by the
' environment setting SCHEDHANDLER_MAIL_ACCOUNTS. No setting or no file gives no accounts.
Namespace Microsoft.WindowsMobile.PocketOutlook

    Public Class EmailAccount
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal pName As String)
            Name = pName
        End Sub
    End Class

    Public Class OutlookSession
        Implements IDisposable

        Public ReadOnly Property EmailAccounts As New List(Of EmailAccount)

        Public Sub New()
            Dim lFile As String = Environment.GetEnvironmentVariable("SCHEDHANDLER_MAIL_ACCOUNTS")
            If String.IsNullOrEmpty(lFile) OrElse Not File.Exists(lFile) Then Return
            For Each lLine As String In File.ReadAllLines(lFile)
                If lLine.Trim().Length > 0 Then EmailAccounts.Add(New EmailAccount(lLine.Trim()))
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
