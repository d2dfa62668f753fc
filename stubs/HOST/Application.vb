' STAND-IN PARA O HOST CAD (NAO E O HOST REAL): AS VARIAVEIS DE SISTEMA DO USUARIO EM MEMORIA.
Namespace Bricscad.ApplicationServices
    Public NotInheritable Class Application
        ' Uma variavel nunca definida e lida como "".
        Friend Shared ReadOnly VARIAVEIS As New SortedDictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Shared Function GetSystemVariable(ByVal NOME As String) As Object
            If VARIAVEIS.ContainsKey(NOME) Then Return VARIAVEIS(NOME)
            Return ""
        End Function

        Public Shared Sub SetSystemVariable(ByVal NOME As String, ByVal VALOR As Object)
            VARIAVEIS(NOME) = VALOR
        End Sub
    End Class
End Namespace
