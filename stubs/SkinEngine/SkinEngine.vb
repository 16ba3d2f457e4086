' Stand-in for the skin engine of the main form (Sunisoft.IrisSkin.SkinEngine), which no package
' registry serves. It holds only the members the form designer sets: it skins nothing, reads no
' skin file or stream and checks no serial number.
Namespace Sunisoft.IrisSkin
    Public Class SkinEngine
        Inherits System.ComponentModel.Component

        Public Property SerialNumber As String
        Public Property SkinFile As String
        Public Property SkinStreamMain As System.IO.Stream

        Public Sub New(ByVal Owner As System.ComponentModel.Component)
        End Sub
    End Class
End Namespace
