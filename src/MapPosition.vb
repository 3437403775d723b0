' The coordinates and the address that MainPage hands to BingMapsPage.
Public Class MapPosition
    Public myLatitude As String
    Public myLongitude As String
    Public myAddress As String
End Class
