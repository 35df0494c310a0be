' Stand-in for the maker's ValneRio.Library licensing: a key computed from this computer.
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System.Text

Public Class Licensing
    Public Property ProductCode As String = ""

    Public ReadOnly Property ComputerKeyV2 As String
        Get
            Dim Address As String = String.Join("", NetworkInterface.GetAllNetworkInterfaces().Select(Function(n) n.GetPhysicalAddress().ToString()))
            Using Hash As SHA256 = SHA256.Create()
                Return BitConverter.ToString(Hash.ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName & Address)), 0, 8).Replace("-", "")
            End Using
        End Get
    End Property

    Public ReadOnly Property IsDemo As Boolean
        Get
            Return False
        End Get
    End Property
End Class
