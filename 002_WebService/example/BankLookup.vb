Imports System.Web.Services.Protocols
Imports WebService.BLZ

' Looks up each bank code given on the command line at the configured BLZService.
Module BankLookup

    Sub Main(ByVal args As String())
        Dim service As New BLZService()
        For Each code As String In args
            Try
                Dim details As detailsType = service.getBank(code)
                Console.WriteLine("{0}: {1}, {2}, {3} {4}", code, details.bezeichnung, details.bic, details.plz, details.ort)
            Catch ex As SoapException
                Console.WriteLine("{0}: {1}", code, ex.Message)
            End Try
        Next
    End Sub

End Module
