''' <summary>
''' The initialization object the host application hands to the licence helpers: the product
''' version and build number it reports, its serial number, and whether activation is forced.
''' </summary>
Public Class clsGVCInit
    Public Property ProductVersion As String
    Public Property ProductBuildNumber As String
    Public Property SerialNumber As String
    Public Property ForceActivate As Boolean
End Class
