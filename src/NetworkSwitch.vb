''' <summary>
''' Holds one device's ID, IP address, last ping outcome and test time.
''' </summary>
Public Class NetworkSwitch

    Public Property LastTested As DateTime

    Public Property IPAddress As String

    Public Property ID As Integer

    Public Property Result As Boolean

End Class
