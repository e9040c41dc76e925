' Stand-in for Proveu's CKREP3 library, which talks to the Kurumim REP 3 time clock and its
' reader; no registry serves it. Only the members manipularBio calls. The finger is read
' through Dedo.
Namespace CKREP3

    Public Class Comunicador

        Public Shared ReadOnly Property Instance As New Comunicador

        ''' <summary>
        ''' Captures one finger into template as hex text and returns 0; with no finger the template
        ''' stays as it is and 1 comes back.
        ''' </summary>
        Public Function Capturar1Digital(ByVal janela As IntPtr, ByVal tempo As Integer, ByRef template As String) As Integer
            Dim pixels As Byte() = Nothing
            Dim largura, altura As Integer
            If Not Dedo.Ler(pixels, largura, altura) Then Return 1
            template = Dedo.Hexa(Dedo.Template(pixels, 384))
            Return 0
        End Function

    End Class

End Namespace
