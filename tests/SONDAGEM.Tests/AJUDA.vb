Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Abre o dialogo como o host o abre e responde, de um timer, as caixas que ele mostra.
''' </summary>
Friend Module AJUDA
    Friend PASTA, ARQDAT, ARQREF As String
    Friend MENSAGENS As New List(Of String)
    Private RESPOSTAS As New Queue(Of String)
    Private WithEvents RELOGIO As New Timer With {.Interval = 50}

    ''' <summary>
    ''' Grava ARQDAT (empresa e "9" mais o ultimo arquivo) e um arquivo de referencias vazio numa
    ''' pasta nova, aponta USERS2 e USERS4 para eles e abre o dialogo.
    ''' </summary>
    Function ABRIR(ByVal NOME As String, Optional ByVal ARQTXT As String = "") As FormSONDAGEM
        PREPARAR(NOME, ARQTXT)
        Return REABRIR()
    End Function

    Sub PREPARAR(ByVal NOME As String, Optional ByVal ARQTXT As String = "")
        PASTA = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(PASTA)
        ARQDAT = Path.Combine(PASTA, "ARQDAT.TXT")
        ARQREF = Path.Combine(PASTA, "REFERENCIAS.TXT")
        File.WriteAllLines(ARQDAT, {NOME, "9" & ARQTXT})
        File.WriteAllText(ARQREF, "")
        Bricscad.ApplicationServices.Application.SetSystemVariable("USERS2", ARQREF)
        Bricscad.ApplicationServices.Application.SetSystemVariable("USERS4", ARQDAT)
        MENSAGENS.Clear()
        RESPOSTAS.Clear()
    End Sub

    ''' <summary>
    ''' Abre o dialogo de novo sobre os arquivos que ja estao la.
    ''' </summary>
    Function REABRIR() As FormSONDAGEM
        REABRIR = New FormSONDAGEM
        REABRIR.Show()
        Application.DoEvents()
    End Function

    ''' <summary>
    ''' Entra em cada caixa, digita o seu texto (Nothing: nenhum) e sai dela, como quem passa de
    ''' uma a outra com Tab; a ultima sai para o botao SAIR.
    ''' </summary>
    Sub DIGITAR(ByVal F As FormSONDAGEM, ByVal ParamArray PARES() As Object)
        For K = 0 To PARES.Length - 1 Step 2
            PARES(K).Focus()
            If PARES(K + 1) IsNot Nothing Then PARES(K).Text = PARES(K + 1)
        Next
        F.CMDSAIR.Focus()
    End Sub

    ''' <summary>
    ''' Cada resposta e o texto do botao a clicar na janela de cima, ou o caminho a dar a um
    ''' dialogo de arquivo. Uma caixa sem resposta e fechada.
    ''' </summary>
    Sub RESPONDER(ByVal ParamArray R() As String)
        For Each X In R
            RESPOSTAS.Enqueue(X)
        Next
        RELOGIO.Stop()
        RELOGIO.Start()
    End Sub

    Private Sub RELOGIO_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles RELOGIO.Tick
        Dim JANELA As Form = Application.OpenForms.Cast(Of Form)().Last()
        If TypeOf JANELA Is FormSONDAGEM And RESPOSTAS.Count = 0 Then Exit Sub
        Dim TEXTO = JANELA.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If TEXTO IsNot Nothing Then MENSAGENS.Add(TEXTO.GetValue(JANELA))
        If RESPOSTAS.Count = 0 Then JANELA.Close() : Exit Sub
        Dim R = RESPOSTAS.Dequeue()
        If Path.IsPathRooted(R) Then
            JANELA.Controls.OfType(Of ComboBox)().First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown).Text = R
            R = If(BOTAO(JANELA, "Save") Is Nothing, "Open", "Save")
        End If
        BOTAO(JANELA, R).PerformClick()
    End Sub

    Function BOTAO(ByVal C As Control, ByVal TEXTO As String) As Button
        For Each X As Control In C.Controls
            If TypeOf X Is Button AndAlso X.Text = TEXTO Then Return X
            Dim B = BOTAO(X, TEXTO)
            If B IsNot Nothing Then Return B
        Next
        Return Nothing
    End Function
End Module
