''' <summary>
''' The finger on the reader stand-ins (a reader is a device): the binary PGM (P5) grayscale image
''' named by the environment variable FINGER_IMAGE. Unset or unreadable means no finger.
''' </summary>
Friend Module Dedo

    ''' <summary>
    ''' True with the image's pixels, one byte each row by row, when a finger is on the reader.
    ''' </summary>
    Friend Function Ler(ByRef pixels As Byte(), ByRef largura As Integer, ByRef altura As Integer) As Boolean
        Dim arquivo As String = Environment.GetEnvironmentVariable("FINGER_IMAGE")
        If String.IsNullOrEmpty(arquivo) OrElse Not IO.File.Exists(arquivo) Then Return False
        Dim dados As Byte() = IO.File.ReadAllBytes(arquivo)
        Dim campos As New List(Of Integer)
        Dim posicao As Integer = 2
        If dados.Length < 2 OrElse dados(0) <> AscW("P"c) OrElse dados(1) <> AscW("5"c) Then Return False
        ' Width, height and the maximum gray value follow, split by white space and comments.
        While campos.Count < 3 AndAlso posicao < dados.Length
            If dados(posicao) = AscW("#"c) Then
                While posicao < dados.Length AndAlso dados(posicao) <> 10
                    posicao += 1
                End While
            ElseIf Char.IsDigit(ChrW(dados(posicao))) Then
                Dim valor As Integer = 0
                While posicao < dados.Length AndAlso Char.IsDigit(ChrW(dados(posicao)))
                    valor = valor * 10 + dados(posicao) - 48
                    posicao += 1
                End While
                campos.Add(valor)
            End If
            posicao += 1
        End While
        If campos.Count < 3 OrElse dados.Length - posicao < campos(0) * campos(1) Then Return False
        largura = campos(0)
        altura = campos(1)
        pixels = New Byte(largura * altura - 1) {}
        Array.Copy(dados, posicao, pixels, 0, pixels.Length)
        Return True
    End Function

    ''' <summary>
    ''' A template of the given size: the pixels split into that many runs, each run's mean gray.
    ''' </summary>
    Friend Function Template(ByVal pixels As Byte(), ByVal tamanho As Integer) As Byte()
        Dim resultado(tamanho - 1) As Byte
        For i As Integer = 0 To tamanho - 1
            Dim inicio As Long = CLng(i) * pixels.Length \ tamanho
            Dim fim As Long = Math.Max(inicio + 1, CLng(i + 1) * pixels.Length \ tamanho)
            Dim soma As Long = 0
            For p As Long = inicio To Math.Min(fim, pixels.Length) - 1
                soma += pixels(p)
            Next
            resultado(i) = CByte(soma \ (fim - inicio))
        Next
        Return resultado
    End Function

    ''' <summary>
    ''' Merges templates of one size into one: the mean of each byte.
    ''' </summary>
    Friend Function Unir(ParamArray templates As Byte()()) As Byte()
        Dim resultado(templates(0).Length - 1) As Byte
        For i As Integer = 0 To resultado.Length - 1
            Dim soma As Integer = 0
            For Each t As Byte() In templates
                soma += t(i)
            Next
            resultado(i) = CByte(soma \ templates.Length)
        Next
        Return resultado
    End Function

    ''' <summary>
    ''' The standard deviation of the gray values: a flat image has no ridges to read.
    ''' </summary>
    Friend Function Contraste(ByVal pixels As Byte()) As Double
        Dim media As Double = 0
        For Each p As Byte In pixels
            media += p
        Next
        media /= pixels.Length
        Dim soma As Double = 0
        For Each p As Byte In pixels
            soma += (p - media) ^ 2
        Next
        Return Math.Sqrt(soma / pixels.Length)
    End Function

    Friend Function Hexa(ByVal dados As Byte()) As String
        Return BitConverter.ToString(dados).Replace("-", "")
    End Function

End Module
