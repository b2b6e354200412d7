' Stand-in for System.DirectoryServices.AccountManagement, Windows' account check, which Mono lacks.
' It checks a name and password against an accounts file: one "user:password" a line for an account
' of this machine, "DOMAIN\user:password" for an account of a domain. The file is the one the
' environment variable ACCOUNTS_FILE names, else accounts.txt beside this assembly.
Namespace System.DirectoryServices.AccountManagement

    Public Enum ContextType
        Machine
        Domain
        ApplicationDirectory
    End Enum

    Public Class PrincipalContext
        Implements IDisposable

        ''' <summary>A domain context checks the accounts of the domain it names; any other, this machine's.</summary>
        Private ReadOnly accountPrefix As String

        Public Sub New(contextType As ContextType, name As String)
            accountPrefix = If(contextType = ContextType.Domain, name & "\", "")
        End Sub

        ''' <summary>True when the accounts file has a line with exactly this context's user and password.</summary>
        Public Function ValidateCredentials(userName As String, password As String) As Boolean
            Dim path = Environment.GetEnvironmentVariable("ACCOUNTS_FILE")
            If String.IsNullOrEmpty(path) Then path = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.txt")
            If Not File.Exists(path) Then Return False
            For Each line In File.ReadAllLines(path)
                Dim parts = line.Split(New Char() {":"c}, 2)
                If parts.Length = 2 AndAlso String.Equals(parts(0).Trim(), accountPrefix & userName, StringComparison.OrdinalIgnoreCase) AndAlso parts(1) = password Then
                    Return True
                End If
            Next
            Return False
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
