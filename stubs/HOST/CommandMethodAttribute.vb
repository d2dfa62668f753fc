' STAND-IN PARA O HOST CAD (NAO E O HOST REAL): MARCA O METODO QUE RESPONDE A UM COMANDO.
Namespace Teigha.Runtime
    <AttributeUsage(AttributeTargets.Method)>
    Public NotInheritable Class CommandMethodAttribute
        Inherits Attribute

        Public ReadOnly Property GlobalName As String

        Public Sub New(ByVal GlobalName As String)
            Me.GlobalName = GlobalName
        End Sub
    End Class
End Namespace
