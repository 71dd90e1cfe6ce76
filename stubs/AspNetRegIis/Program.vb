' Stand-in for .NET Framework 2.0's aspnet_regiis.exe, which Windows alone has. It answers only the
' step the suite asks of it: "-pa <container> <account>" gives the account access to an RSA key
' container, which it opens (creating it when missing) in the machine key store, and then prints
' "Succeeded!" as the real tool does. Anything else prints the usage and exits with 1.
Imports System.Security.Cryptography

Module Program

    Function Main(ByVal args() As String) As Integer
        If args.Length = 3 AndAlso args(0).ToLower = "-pa" Then
            Console.WriteLine("Adding ACL for access to the RSA Key container...")
            Dim csp As New CspParameters()
            csp.KeyContainerName = args(1)
            csp.Flags = CspProviderFlags.UseMachineKeyStore
            Try
                Using rsa As New RSACryptoServiceProvider(csp)
                    rsa.PersistKeyInCsp = True
                    Console.WriteLine("Key container {0} ready for {1}", args(1), args(2))
                End Using
            Catch ex As CryptographicException
                Console.WriteLine(ex.Message)
                Return 1
            End Try
            Console.WriteLine("Succeeded!")
            Return 0
        End If
        Console.WriteLine("Usage: aspnet_regiis -pa <container> <account>")
        Return 1
    End Function

End Module
