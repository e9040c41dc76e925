Imports NITGEN.SDK.NBioBSP

Public Class IniciarLeitorTopData
    Dim NumDevice As UInteger
    Dim DeviceID() As Short
    Dim Ret As UInteger = 0
    Dim DeviceInfoEx() As NBioAPI.Type.DEVICE_INFO_EX
    Public BioAPI As New NBioAPI
    Public Export As New NBioAPI.Export(BioAPI)
    Dim Version As New NBioAPI.Type.VERSION
    ''' <summary>
    ''' Returns False when the reader list is empty, the enumeration returns an error or the SDK
    ''' throws. The message box appears only in the exception case.
    ''' </summary>
    Public Function IniciarLeitor() As Boolean
        Try
            BioAPI.GetVersion(Version)

            Ret = BioAPI.EnumerateDevice(NumDevice, DeviceID, DeviceInfoEx)
            If Ret = NBioAPI.Error.NONE Then

                If NumDevice < 1 Then
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox("Erro ao iniciar dispositivo")
            Return False
        End Try

        Return True
    End Function
End Class
