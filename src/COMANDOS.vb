Imports Teigha.Runtime

''' <summary>
''' O inicio do plug-in: o host executa o comando SONDAGEM, que abre o dialogo modal.
''' </summary>
Public Class COMANDOS
    <CommandMethod("SONDAGEM")> _
    Public Sub SONDAGEM()
        Dim F As New FormSONDAGEM
        F.ShowDialog()
    End Sub
End Class
