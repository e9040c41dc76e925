' Enrolls a fingerprint on a NITGEN reader through NBioBSP. Two captures are taken, and the audit
' image of each is turned into a bitmap through Imagem.GrayBMP. If the SDK says both captures come
' from the same finger, it builds a template from them and reports quality through Verificar. The
' template is then exported in FDx form and returned as a hex string. Progress is written to
' Controle.status and the first bitmap to Controle.imagemBio.
Imports System.Text
Imports NITGEN.SDK.NBioBSP
Imports NITGEN.SDK.NBioBSP.NBioAPI.Export
Imports NITGEN.SDK.NBioBSP.NBioAPI.Type
Imports NITGEN.SDK.NBioBSP.NBioAPI


Public Class HamsterTopdata


    Dim TemplateUsuario As String = Nothing
    Dim ModuloBio As Integer

    Dim AlturaImagem As Integer = 0
    Dim LarguraImagem As Integer = 0

    Private Bio As New NBioAPI
    Private DeviceInfoEx As NBioAPI.Type.DEVICE_INFO_EX = Nothing
    Private Export As New NBioAPI.Export(Bio)

    Private BmpSample1 As Bitmap = Nothing
    Private BmpSample2 As Bitmap = Nothing
    ''' <summary>
    ''' Filled by NBioBSPToFDx; only the first template of its first finger is read.
    ''' </summary>
    Private ExportData2030 As NBioAPI.Export.EXPORT_DATA = Nothing
    Dim ExportAuditData As Export.EXPORT_AUDIT_DATA = Nothing

    Dim UserParam As IntPtr = 0

    Dim MesmaDigital As Boolean = False

    Dim ret As UInteger

    Dim ImagemSample1 As Byte() = Nothing
    Dim ImagemSample2 As Byte() = Nothing

    Private CapturedFIRAmostra1 As New NBioAPI.Type.HFIR
    Private CapturedFIRAmostra2 As New NBioAPI.Type.HFIR
    Private CapturedFIRTemplate As New NBioAPI.Type.HFIR
    Private CapturedFirAudit1 As New NBioAPI.Type.HFIR
    Private CapturedFirAudit2 As New NBioAPI.Type.HFIR
    Dim WinOpt As New NBioAPI.Type.WINDOW_OPTION
    Dim CapturedFirAudit1InputFir As New NBioAPI.Type.INPUT_FIR
    Dim CapturedAmostraInputFir As New NBioAPI.Type.INPUT_FIR
    Dim SaveFir As New NBioAPI.Type.FIR
    Private TextSavedFir As New NBioAPI.Type.FIR_TEXTENCODE
    Dim Quali As New NBioAPI.Type.QUALITY_INFO_0

    Dim Imagem As New Imagem
    Dim verificar As New Verificar
    ''' <summary>
    ''' A field reused across calls, so it is cleared before each template is encoded.
    ''' </summary>
    Dim StrBuilder As New StringBuilder

    ''' <summary>
    ''' Exit Function on a capture or export failure, or when the two captures do not match, returns
    ''' Nothing instead of a template.
    ''' </summary>
    Public Function ExtracaoBiometriaTopdata() As String

        status = "Iniciando dispositivo"

        ' Device id 255 is used both here and in the final CloseDevice, so the same reader is
        ' closed and reopened.
        Bio.CloseDevice(255)
        Bio.OpenDevice(255)
        WinOpt.WindowStyle = Type.WINDOW_STYLE.INVISIBLE
        status = "Posicione o dedo"
        ' CapturedFirAudit1 receives the audit data that carries the raw image exported below.
        ret = Bio.Capture(Type.FIR_PURPOSE.VERIFY, CapturedFIRAmostra1, 30000, CapturedFirAudit1, WinOpt)

        If ret <> NBioAPI.Error.NONE Then
            MsgBox("Falha ao capturar a digital")
            Exit Function
        End If

        ' On an export error the first sample is still used; only the preview bitmap and status
        ' update are skipped.
        ret = Export.NBioBSPToImage(CapturedFirAudit1, ExportAuditData)
        If ret = NBioAPI.Error.NONE Then

            ' Takes the first image of the first audit entry; height and width come from the same
            ' export.
            ImagemSample1 = ExportAuditData.AuditData(0).Image(0).Data
            AlturaImagem = ExportAuditData.ImageHeight
            LarguraImagem = ExportAuditData.ImageWidth
            BmpSample1 = Imagem.GrayBMP(ImagemSample1, LarguraImagem, AlturaImagem)
            ' Only the first sample is published to Controle.imagemBio; BmpSample2 stays local.
            imagemBio = BmpSample1

            status = "Retire o dedo"

        End If
        ' Blocks the calling thread for 2000 ms so the finger can be lifted before the second
        ' capture.
        Threading.Thread.Sleep(2000)
        status = "Posicione o dedo novamente"
        ret = Bio.Capture(Type.FIR_PURPOSE.VERIFY, CapturedFIRAmostra2, 30000, CapturedFirAudit2, WinOpt)
        ' Unlike the first capture, this failure exits with no message box and no status change.
        If ret <> NBioAPI.Error.NONE Then
            Exit Function
        End If

        ' ExportAuditData is reused, so the first sample's export data is replaced here.
        ret = Export.NBioBSPToImage(CapturedFirAudit2, ExportAuditData)
        If ret = NBioAPI.Error.NONE Then

            ImagemSample2 = ExportAuditData.AuditData(0).Image(0).Data
            AlturaImagem = ExportAuditData.ImageHeight
            LarguraImagem = ExportAuditData.ImageWidth
            BmpSample2 = Imagem.GrayBMP(ImagemSample2, LarguraImagem, AlturaImagem)
            status = "Retire o dedo"

        End If

        ' A mismatch changes status and ends the enrollment without a template.
        ret = Bio.VerifyMatch(CapturedFIRAmostra1, CapturedFIRAmostra2, MesmaDigital, Nothing)
        If Not MesmaDigital Then
            status = "Digitais não conferem"
            Exit Function
        End If

        ' Combines the two matching samples into a single template handle that feeds both the
        ' quality check and the export.
        ret = Bio.CreateTemplate(CapturedFIRAmostra1, CapturedFIRAmostra2, CapturedFIRTemplate, Nothing)
        CapturedAmostraInputFir.Form = Type.INPUT_FIR_FORM.FIR_HANDLE
        CapturedAmostraInputFir.InputFIR.FIRinBSP = CapturedFIRTemplate
        CapturedFirAudit1InputFir.Form = Type.INPUT_FIR_FORM.FIR_HANDLE
        CapturedFirAudit1InputFir.InputFIR.FIRinBSP = CapturedFirAudit1
        ' Pairs the new template with the first audit FIR so the SDK can rate quality from its
        ' image.
        Bio.GetQualityInfo(CapturedAmostraInputFir, CapturedFirAudit1InputFir, Quali)

        ' Scans Quality(x, y) for x 0..10 and y 0..1, y outer; each nonzero entry overwrites
        ' status, so if only (3,0) and (5,1) are set, status ends with the text for (5,1).
        For y As Integer = 0 To 1
            For x As Integer = 0 To 10
                If Quali.Quality(x, y) Then
                    status = verificar.Qualidade(Quali.Quality(x, y))
                    Application.DoEvents()
                End If
            Next
        Next

        Bio.CloseDevice(255)
        ret = Export.NBioBSPToFDx(CapturedFIRTemplate, ExportData2030, Type.MINCONV_DATA_TYPE.MINCONV_TYPE_FIM01_HV)

        If ret <> NBioAPI.Error.NONE Then
            MsgBox("Falha ao exportar dados")
            Exit Function
        End If
        Dim ByteArray() As Byte
        Dim ByteStr As String
        ByteArray = ExportData2030.FingerData(0).Template(0).Data
        StrBuilder.Clear()
        For Each Bit As Byte In ByteArray
            ' Each byte becomes two uppercase hex digits (10 gives "0A", 255 gives "FF"), so the
            ' string is twice as long as the template.
            ByteStr = Bit.ToString("X").PadLeft(2, "0")
            StrBuilder.Append(ByteStr)
        Next
        TemplateUsuario = StrBuilder.ToString()

        status = "Concluido"
        Return TemplateUsuario

    End Function

End Class
