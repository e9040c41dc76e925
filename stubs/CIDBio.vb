' Stand-in for Control iD's CIDBio library (the iDBio reader), which no registry serves: only the
' members manipularBio calls. The finger is read through Dedo; templates are hex text.
Namespace ControliD

    Public Enum RetCode
        Success = 0
        ErrorNotInitialized = -1
        ErrorNoFinger = -2
        ErrorInvalidTemplate = -3
    End Enum

    Public Class CIDBio

        Private Const TamanhoTemplate As Integer = 512
        Private Shared iniciado As Boolean

        ''' <summary>
        ''' This Init succeeds with no reader attached. The real library reports an error when no
        ''' reader is connected.
        ''' </summary>
        Public Shared Function Init() As RetCode
            iniciado = True
            Return RetCode.Success
        End Function

        Public Shared Function Terminate() As RetCode
            iniciado = False
            Return RetCode.Success
        End Function

        ''' <summary>
        ''' The version comes from this assembly and the serial number from the machine name. The
        ''' model is fixed text. The real library reads all three from the connected reader.
        ''' </summary>
        Public Function GetDeviceInfo(ByRef versao As String, ByRef numeroSerie As String, ByRef modelo As String) As RetCode
            If Not iniciado Then Return RetCode.ErrorNotInitialized
            versao = GetType(CIDBio).Assembly.GetName().Version.ToString()
            numeroSerie = Environment.MachineName
            modelo = "iDBio (stand-in)"
            Return RetCode.Success
        End Function

        ''' <summary>One capture: the finger's template, its image and the image's size.</summary>
        Public Function CaptureImageAndTemplate(ByRef template As String, ByRef imagem As Byte(), ByRef largura As UInteger, ByRef altura As UInteger) As RetCode
            If Not iniciado Then Return RetCode.ErrorNotInitialized
            Dim pixels As Byte() = Nothing
            Dim l, a As Integer
            If Not Dedo.Ler(pixels, l, a) Then Return RetCode.ErrorNoFinger
            template = Dedo.Hexa(Dedo.Template(pixels, TamanhoTemplate))
            imagem = pixels
            largura = l
            altura = a
            Return RetCode.Success
        End Function

        Public Function MergeTemplates(ByVal template1 As String, ByVal template2 As String, ByVal template3 As String, ByRef resultado As String) As RetCode
            Dim partes = {template1, template2, template3}.Select(AddressOf Bytes).ToArray()
            If partes.Any(Function(p) p Is Nothing) Then Return RetCode.ErrorInvalidTemplate
            resultado = Dedo.Hexa(Dedo.Unir(partes))
            Return RetCode.Success
        End Function

        ''' <summary>The score is the sum of the byte differences: 0 for the same finger.</summary>
        Public Function MatchTemplates(ByVal template1 As String, ByVal template2 As String, ByRef pontuacao As Integer) As RetCode
            Dim a As Byte() = Bytes(template1), b As Byte() = Bytes(template2)
            If a Is Nothing OrElse b Is Nothing Then Return RetCode.ErrorInvalidTemplate
            pontuacao = Enumerable.Range(0, a.Length).Sum(Function(i) Math.Abs(CInt(a(i)) - b(i)))
            Return RetCode.Success
        End Function

        Private Shared Function Bytes(ByVal template As String) As Byte()
            If template Is Nothing OrElse template.Length <> TamanhoTemplate * 2 Then Return Nothing
            Return Enumerable.Range(0, TamanhoTemplate).Select(Function(i) Convert.ToByte(template.Substring(i * 2, 2), 16)).ToArray()
        End Function

    End Class

End Namespace
