' Maps an NBioAPI quality rating to a Portuguese label.
Imports NITGEN.SDK.NBioBSP.NBioAPI

Public Class Verificar

    Public Function Qualidade(ByVal quali As Type.QUALITY) As String
        Select Case quali
            ' VB cases do not fall through, so IMPERFECT runs this empty case and reaches the
            ' final Return "Ruim".
            Case NBioAPI.Type.QUALITY.IMPERFECT
            Case NBioAPI.Type.QUALITY.BAD
                Return "Qualidade Ruim"
            Case NBioAPI.Type.QUALITY.NORMAL
                Return "Qualidade Normal"
            Case NBioAPI.Type.QUALITY.GOOD
                Return "Qualidade Boa"
            Case NBioAPI.Type.QUALITY.EXCELLENT
                Return "Qualidade Excelente"
        End Select
        ' Reached for IMPERFECT and for any value not listed above.
        Return "Ruim"
    End Function

End Class
