' STAND-IN PARA O HOST CAD (NAO E O HOST REAL): FAZ SO A PARTE DO HOST.
' USO: HOST.exe PLUGIN.dll COMANDO [NOME=VALOR ...]
' Carrega o plug-in, define cada NOME=VALOR como variavel de sistema, executa o comando e,
' quando ele retorna, imprime as variaveis, NOME=VALOR uma por linha.
Imports System.Reflection
Imports Bricscad.ApplicationServices
Imports Teigha.Runtime

Module HOST
    Function Main(ByVal ARGS() As String) As Integer
        Dim PLUGIN As Assembly = Assembly.LoadFrom(ARGS(0))
        For Each ARG As String In ARGS.Skip(2)
            Dim P As Integer = ARG.IndexOf("="c)
            Application.SetSystemVariable(ARG.Substring(0, P), ARG.Substring(P + 1))
        Next
        Dim METODO As MethodInfo = (From T In PLUGIN.GetExportedTypes()
                                    From M In T.GetMethods()
                                    Where M.GetCustomAttributes(GetType(CommandMethodAttribute), False).
                                        Cast(Of CommandMethodAttribute)().
                                        Any(Function(A) String.Equals(A.GlobalName, ARGS(1), StringComparison.OrdinalIgnoreCase))
                                    Select M).FirstOrDefault()
        If METODO Is Nothing Then
            Console.Error.WriteLine("Comando desconhecido: " & ARGS(1))
            Return 1
        End If
        METODO.Invoke(If(METODO.IsStatic, Nothing, Activator.CreateInstance(METODO.DeclaringType)), Nothing)
        For Each V In Application.VARIAVEIS
            Console.WriteLine(V.Key & "=" & V.Value.ToString())
        Next
        Return 0
    End Function
End Module
