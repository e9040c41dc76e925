Imports ControliD

''' <summary>
''' One capture on the Control iD reader: the template, the image and the image's width and height.
''' A failed capture leaves template as it was.
''' </summary>
Public Class Extracao

    Private _Bio As New CIDBio

    Public Sub ExtrairTemplate(ByRef template As String, ByRef imagem As Byte(), ByRef largura As UInt32, ByRef altura As UInt32)
        _Bio.CaptureImageAndTemplate(template, imagem, largura, altura)
    End Sub

End Class
