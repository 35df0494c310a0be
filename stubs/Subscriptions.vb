' Stand-in for the maker's licence server: it always refuses. Nothing may make it pass.
Public Class Subscriptions
    Public Function IsSubscriptionActive(ProductCode As String, ComputerKey As String) As Boolean
        Return False
    End Function
End Class
