' Stand-in for the maker's ValneRio.Library (not to be had): the entry point to its parts.
Public Class Application
    Public ReadOnly Property Logging As New Logging
    Public ReadOnly Property Licensing As New Licensing
    Public ReadOnly Property Subscriptions As New Subscriptions
End Class
