' Stand-in for the NITGEN NBioBSP SDK, the Hamster DX fingerprint reader's library, which no
' registry serves: only the members manipularBio calls. The finger is read through Dedo.
Namespace NITGEN.SDK.NBioBSP

    Public Class NBioAPI

        Public Class [Error]
            Public Const NONE As UInteger = 0
            Public Const CAPTURE_FAILED As UInteger = &H205
        End Class

        Public Class Type
            ''' <summary>A captured record: the template, or for audit data the image.</summary>
            Public Class HFIR
                Friend Dados As Byte()
                Friend Largura As Integer
                Friend Altura As Integer
            End Class
            Public Class FIR
            End Class
            Public Class FIR_TEXTENCODE
            End Class
            Public Class VERSION
            End Class
            Public Class DEVICE_INFO_EX
            End Class
            Public Class WINDOW_OPTION
                Public WindowStyle As WINDOW_STYLE
            End Class
            Public Class INPUT_FIR
                Public Form As INPUT_FIR_FORM
                Public InputFIR As New INPUT_FIR_DATA
            End Class
            Public Class INPUT_FIR_DATA
                Public FIRinBSP As HFIR
            End Class
            Public Class QUALITY_INFO_0
                ''' <summary>Indexed by finger (0 to 10) and sample (0 to 1).</summary>
                Public Quality(10, 1) As QUALITY
            End Class
            Public Enum WINDOW_STYLE
                INVISIBLE = 1
            End Enum
            Public Enum FIR_PURPOSE
                VERIFY = 1
            End Enum
            Public Enum INPUT_FIR_FORM
                FIR_HANDLE = 1
            End Enum
            Public Enum MINCONV_DATA_TYPE
                MINCONV_TYPE_FIM01_HV = 1
            End Enum
            Public Enum QUALITY
                EXCELLENT = 1
                GOOD
                NORMAL
                BAD
                IMPERFECT
            End Enum
        End Class

        Private Const TamanhoTemplate As Integer = 400

        Public Function GetVersion(ByRef versao As Type.VERSION) As UInteger
            versao = New Type.VERSION
            Return [Error].NONE
        End Function

        ''' <summary>The stand-in has one reader.</summary>
        Public Function EnumerateDevice(ByRef quantidade As UInteger, ByRef ids As Short(), ByRef info As Type.DEVICE_INFO_EX()) As UInteger
            ' Always one device, whatever is attached. The real SDK lists the readers it actually
            ' finds.
            quantidade = 1
            ids = {255}
            info = {New Type.DEVICE_INFO_EX}
            Return [Error].NONE
        End Function

        ''' <summary>
        ''' Always succeeds and ignores the id. The real OpenDevice fails when no reader answers.
        ''' </summary>
        Public Function OpenDevice(ByVal id As Short) As UInteger
            Return [Error].NONE
        End Function

        Public Function CloseDevice(ByVal id As Short) As UInteger
            Return [Error].NONE
        End Function

        ''' <summary>
        ''' Purpose, timeout and window options are ignored and no capture window appears. The real
        ''' Capture shows its own window unless WindowStyle is INVISIBLE.
        ''' </summary>
        Public Function Capture(ByVal proposito As Type.FIR_PURPOSE, ByRef fir As Type.HFIR, ByVal tempo As Integer, ByRef auditoria As Type.HFIR, ByVal opcoes As Type.WINDOW_OPTION) As UInteger
            Dim pixels As Byte() = Nothing
            Dim largura, altura As Integer
            If Not Dedo.Ler(pixels, largura, altura) Then Return [Error].CAPTURE_FAILED
            fir = New Type.HFIR With {.Dados = Dedo.Template(pixels, TamanhoTemplate)}
            auditoria = New Type.HFIR With {.Dados = pixels, .Largura = largura, .Altura = altura}
            Return [Error].NONE
        End Function

        ''' <summary>
        ''' Only byte-for-byte equal templates match here, so two captures of one finger match only
        ''' when both read the same image. The real SDK scores similarity.
        ''' </summary>
        Public Function VerifyMatch(ByVal fir1 As Type.HFIR, ByVal fir2 As Type.HFIR, ByRef resultado As Boolean, ByVal payload As Object) As UInteger
            resultado = fir1.Dados.SequenceEqual(fir2.Dados)
            Return [Error].NONE
        End Function

        Public Function CreateTemplate(ByVal fir1 As Type.HFIR, ByVal fir2 As Type.HFIR, ByRef template As Type.HFIR, ByVal payload As Object) As UInteger
            template = New Type.HFIR With {.Dados = Dedo.Unir(fir1.Dados, fir2.Dados)}
            Return [Error].NONE
        End Function

        ''' <summary>Rates the audit image's contrast as the quality of the first finger.</summary>
        Public Function GetQualityInfo(ByVal template As Type.INPUT_FIR, ByVal auditoria As Type.INPUT_FIR, ByRef info As Type.QUALITY_INFO_0) As UInteger
            Dim contraste As Double = Dedo.Contraste(auditoria.InputFIR.FIRinBSP.Dados)
            info = New Type.QUALITY_INFO_0
            info.Quality(0, 0) = If(contraste >= 60, Type.QUALITY.EXCELLENT, If(contraste >= 40, Type.QUALITY.GOOD,
                If(contraste >= 20, Type.QUALITY.NORMAL, If(contraste >= 5, Type.QUALITY.BAD, Type.QUALITY.IMPERFECT))))
            Return [Error].NONE
        End Function

        Public Class Export
            Public Class EXPORT_AUDIT_DATA
                Public AuditData As AUDIT_DATA()
                Public ImageWidth As Integer
                Public ImageHeight As Integer
            End Class
            Public Class AUDIT_DATA
                Public Image As DATA()
            End Class
            Public Class EXPORT_DATA
                Public FingerData As FINGER_DATA()
            End Class
            Public Class FINGER_DATA
                Public Template As DATA()
            End Class
            Public Class DATA
                Public Data As Byte()
            End Class

            Public Sub New(ByVal api As NBioAPI)
            End Sub

            Public Function NBioBSPToImage(ByVal auditoria As Type.HFIR, ByRef dados As EXPORT_AUDIT_DATA) As UInteger
                dados = New EXPORT_AUDIT_DATA With {.ImageWidth = auditoria.Largura, .ImageHeight = auditoria.Altura,
                    .AuditData = {New AUDIT_DATA With {.Image = {New DATA With {.Data = auditoria.Dados}}}}}
                Return [Error].NONE
            End Function

            Public Function NBioBSPToFDx(ByVal template As Type.HFIR, ByRef dados As EXPORT_DATA, ByVal tipo As Type.MINCONV_DATA_TYPE) As UInteger
                dados = New EXPORT_DATA With {.FingerData = {New FINGER_DATA With {.Template = {New DATA With {.Data = template.Dados}}}}}
                Return [Error].NONE
            End Function
        End Class

    End Class

End Namespace
