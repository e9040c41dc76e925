' Enrolls a fingerprint through the native SPL_ASO15 library and returns the registration template
' as hex. ObterBio initializes the library, binds it to a window handle and keeps capturing until
' three samples produce templates. It then asks the library to combine them. Prompts go out
' through the shared MessageEvent. The Finally block cancels the capture and uninitializes the
' library, whether the method returns or throws.
Imports System.Runtime.InteropServices
Imports Model

Class hamsterZPM
    Implements IDisposable


    ''' <summary>
    ''' Negative return codes from the native calls; the capture loop checks the timeout and cancel
    ''' codes, and treats any other nonzero value as a failed attempt.
    ''' </summary>
    Enum erros As Integer
        ERR_MEMORY = -1
        ERR_INVALID_ID = -2
        ERR_INVALID_TEMPLATE = -3
        ERR_NOT_EMPTY = -4
        ERR_DISK_SIZE = -5
        ERR_NOT_USBDEV = -6
        ERR_INVALID_PARAMETER = -7
        ERR_FAIL_INIT_ENGINE = -8
        ERR_FAIL_MATCH_PROC = -9
        ERR_FP_TIMEOUT = -10
        ERR_BAD_QUALITY = -11
        ERR_FAIL_GEN = -12
        ERR_FAIL_FILE_IO = -13
        ERR_ENROLLED_ID = -14
        ERR_ENROLLED_FINGER = -15
        ERR_INVALID_FINGERNUM = -16
        ERR_FAIL_MATCH = -17
        ERR_NOT_ENROLLED = -18
        ERR_FAIL_SET = -19
        ERR_DUPLICATED = -20
        ERR_CANCELED = -21
        ERR_UNKNOWN = -30
    End Enum



    ''' <summary>
    ''' Every native call here treats 0 as success, as the checks in ObterBio show.
    ''' </summary>
    <DllImportAttribute("SPL_ASO15.dll", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True)>
    Shared Function SFEP_Initialize() As Integer
    End Function

    <DllImportAttribute("SPL_ASO15.dll", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True)>
    Shared Function SFEP_Uninitialize() As Integer
    End Function

    <DllImportAttribute("SPL_ASO15.dll", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True)>
    Shared Function SFEP_CaptureFingerImage(ByVal dwTimeOut As Integer) As Integer
    End Function

    <DllImportAttribute("SPL_ASO15.dll", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True)>
    Shared Function SFEP_CreateTemplate(ByRef pTemplate As Byte) As Integer
    End Function

    <DllImportAttribute("SPL_ASO15.dll", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True)>
    Shared Function SFEP_GetTemplateForRegister(ByRef pTemplates As Byte, ByRef pRegTem As Byte) As Integer
    End Function

    <DllImportAttribute("SPL_ASO15.dll", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True)>
    Shared Function SFEP_SetConfig(ByVal hWnd As IntPtr) As Integer
    End Function

    <DllImportAttribute("SPL_ASO15.dll", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True)>
    Shared Function SFEP_IsFingerPress() As Boolean
    End Function

    <DllImportAttribute("SPL_ASO15.dll", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True)>
    Public Shared Sub SFEP_FpCancel()
    End Sub

    ''' <summary>
    ''' Shared, so handlers receive prompts from every instance; erro is always False in the raises
    ''' shown.
    ''' </summary>
    Public Shared Event MessageEvent(ByVal msg As String, ByVal erro As Boolean)


    ''' <summary>
    ''' obj is passed to SFEP_SetConfig as a window handle. If SetConfig returns nonzero, nothing is
    ''' captured and the empty string is returned without an exception.
    ''' </summary>
    Function ObterBio(ByVal obj As IntPtr) As String

        Dim retorno As String = ""
        Dim bRet As Integer
        Dim nCount As Integer = 0
        ' 1495 bytes hold three 498-byte sample slots at offsets 0, 498 and 996; the third slot
        ' ends at index 1493.
        Dim tmp(1494) As Byte
        Dim bio As New Biometria
        Try

            bRet = SFEP_Initialize()
            If bRet = 0 Then
                bRet = SFEP_SetConfig(obj)
                If bRet = 0 Then
                    Dim MsgStr As String
                    MsgStr = "Coloque seu Dedo."

                    ' Runs until three good samples exist. A timeout or cancel throws, while a
                    ' failed capture or a bad template only changes the prompt and retries.
                    While nCount < 3

                        RaiseEvent MessageEvent(MsgStr, False)

                        bRet = SFEP_CaptureFingerImage(25)
                        If bRet = erros.ERR_FP_TIMEOUT Then

                            Throw New Exception("TimeOut.")
                        ElseIf bRet = erros.ERR_CANCELED Then
                            Throw New Exception("Operação foi cancelada.")

                        ElseIf bRet <> 0 Then
                            MsgStr = "Tente novamente."

                        Else

                            Threading.Thread.Sleep(200)
                            ' Passing the element ByRef gives the native code the address of slot
                            ' nCount; with nCount 2, the template is written at offset 996.
                            bRet = SFEP_CreateTemplate(tmp(nCount * 498))
                            If bRet <> 0 Then
                                MsgStr = "Qualidade Ruim.Tente novamente."

                            Else
                                nCount = nCount + 1
                                MsgStr = "Coloque seu Dedo."

                                ' Waits for the finger to lift before the next sample, but not
                                ' after the third one.
                                While (nCount <> 3) And SFEP_IsFingerPress()
                                    Threading.Thread.Sleep(2)

                                End While
                                Threading.Thread.Sleep(200)
                            End If
                        End If
                    End While
                    ' 499 bytes receive the combined template, so retorno ends up as 998 hex
                    ' characters.
                    Dim Uptmp(498) As Byte
                    If nCount = 3 Then

                        ' tmp(0) and Uptmp(0) pass the start of each array, so the native code
                        ' reads all three slots and fills Uptmp.
                        bRet = SFEP_GetTemplateForRegister(tmp(0), Uptmp(0))
                        If bRet <> 0 Then
                            Throw New Exception("Falha ao gerar Biometria. Tente Novamente")
                        End If

                        RaiseEvent MessageEvent(MsgStr, False)
                        retorno = String.Join("", Array.ConvertAll(Uptmp, New Converter(Of Byte, String)(AddressOf convertBytetoHexa)))


                    End If
                End If
            Else
                Throw New Exception("Não foi possível conectar. Verifique se o dispositivo está conectado corretamente.")

            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on success and on failure, so the library is always cancelled and uninitialized
            ' when ObterBio ends.
            SFEP_FpCancel()
            SFEP_Uninitialize()
        End Try
        Return retorno
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        SFEP_Uninitialize()

    End Sub

    Function convertBytetoHexa(ByVal b As Byte) As String
        ' Hex gives uppercase digits without padding, so 5 becomes "05" and 171 becomes "AB".
        Return Hex(b).PadLeft(2, "0")
    End Function

End Class
