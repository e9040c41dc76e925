' Enrolls a fingerprint on a ControliD reader by taking three samples and merging them into one
' template. Identificar and Template each call CIDBio.Init, so either can run first. Template
' hands each capture to Extracao, and Merge combines the three results through the shared _Bio
' instance. _Ret keeps the last return code from Identificar or Merge.
Imports System.Drawing.Imaging
Imports System.Drawing
Imports ControliD

Public Class HamsterControlID
    Implements IDisposable

#Region "Variaveis"

    Dim _PrimeiroTemplate As String = String.Empty
    Dim _ImagemPrimeiraBiometria As Byte()
    Dim _AlturaPrimeiraBiometria As UInteger
    Dim _LarguraPrimeiraBiometria As UInteger

    Dim _SegundoTemplate As String = String.Empty
    Dim _ImagemSegundaBiometria As Byte()
    Dim _AlturaSegundaBiometria As UInteger
    Dim _LarguraSegundaBiometria As UInteger

    Dim _TerceiroTemplate As String = String.Empty
    Dim _ImagemTerceiraBiometria As Byte()
    Dim _AlturaTerceiraBiometria As UInteger
    Dim _LarguraTerceiraBiometria As UInteger

    Dim _Qualidade As Integer

    Dim _Bio As New CIDBio
    ''' <summary>
    ''' Overwritten by Identificar and by Merge; it holds only the most recent SDK result.
    ''' </summary>
    Dim _Ret As New RetCode

    Private disposedValue As Boolean

#End Region
#Region "Metodos"
    ''' <summary>
    ''' Fills the three ByRef strings from the device and returns True only when GetDeviceInfo
    ''' reports Success.
    ''' </summary>
    Public Function Identificar(ByRef Versao As String, ByRef NumeroSerie As String, ByRef Modelo As String) As Boolean
        CIDBio.Init()
        _Ret = _Bio.GetDeviceInfo(Versao, NumeroSerie, Modelo)
        If _Ret = RetCode.Success Then
            Return True
        Else

            Return False
        End If

    End Function

    ''' <summary>
    ''' Each capture overwrites Imagem, Altura and Largura, so on return they describe the third
    ''' sample. An empty capture at any stage, or a failed merge, throws a bare Exception, so callers
    ''' see either a merged template or an exception.
    ''' </summary>
    Public Function Template(ByRef Imagem As Byte(), ByRef Altura As UInt32, ByRef Largura As UInt32) As String

        Dim TemplateBio As String = String.Empty
        Dim PrimeiraBiometria As String = String.Empty
        Dim SegundaBiometria As String = String.Empty
        Dim TerceiraBiometria As String = String.Empty

        CIDBio.Init()
        ' Sets the shared Controle.status so the screen can prompt the user before the first
        ' capture.
        status = "Posicione o dedo"
        Dim Extracao As New Extracao

        Extracao.ExtrairTemplate(PrimeiraBiometria, Imagem, Largura, Altura)
        If Not String.IsNullOrEmpty(PrimeiraBiometria) Then

            ' A capture starts only after the previous one produced a non-empty template.
            Extracao.ExtrairTemplate(SegundaBiometria, Imagem, Largura, Altura)

            If Not String.IsNullOrEmpty(SegundaBiometria) Then

                Extracao.ExtrairTemplate(TerceiraBiometria, Imagem, Largura, Altura)
                If Not String.IsNullOrEmpty(TerceiraBiometria) Then

                    ' Merge writes the combined template into TemplateBio through its ByRef
                    ' argument.
                    If Not Merge(PrimeiraBiometria, SegundaBiometria, TerceiraBiometria, TemplateBio) Then
                        Throw New Exception()
                    End If

                Else

                    Throw New Exception()
                End If

            Else

                Throw New Exception()
            End If

        Else
            Throw New Exception()

        End If
        ' Reached only when all three captures and the merge succeed; each Throw above leaves the
        ' method before this call.
        CIDBio.Terminate()

        Return TemplateBio

    End Function
    ''' <summary>
    ''' The score from MatchTemplates counts as similar when it lies in 0..20000 inclusive: 15000
    ''' gives True, while 25000 or -1 gives False.
    ''' </summary>
    Private Function Similaridade(Template1 As String, template2 As String)

        Dim valor As Integer
        _Bio.MatchTemplates(Template1, template2, valor)
        If valor >= 0 And valor <= 20000 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' TemplateFinal receives the merged template from the SDK; the return value reports whether
    ''' the SDK returned Success.
    ''' </summary>
    Private Function Merge(template1 As String, template2 As String, template3 As String, ByRef TemplateFinal As String) As Boolean
        _Ret = _Bio.MergeTemplates(template1, template2, template3, TemplateFinal)
        If _Ret = RetCode.Success Then
            Return True
        Else

            Return False
        End If

    End Function

    ''' <summary>
    ''' Sets disposedValue on the first call and again on any later call; the disposing branch does
    ''' no work.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then

            End If

        End If
        disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)

    End Sub

#End Region

End Class
