' Holds one postal address as five public string fields that ExchangePerson reads and writes for
' home and work addresses; the parameterless constructor leaves all five Nothing.
Namespace DTO
Public Class ExchangeAddress
    Public street As String
    Public city As String
    Public postalCode As String
    Public state As String
    Public country As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal adrStreet As String, ByVal adrCity As String, ByVal adrPostalCode As String, ByVal adrState As String, ByVal adrCountry As String)
        street = adrStreet
        city = adrCity
        postalCode = adrPostalCode
        state = adrState
        country = adrCountry
    End Sub

End Class
End Namespace
