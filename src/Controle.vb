''' <summary>
''' Module-wide state that the capture classes write: the latest fingerprint bitmap and a progress
''' message.
''' </summary>
Module Controle
    Public imagemBio As Bitmap
    Public status As String
End Module
