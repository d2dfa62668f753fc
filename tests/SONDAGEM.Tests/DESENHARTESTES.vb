Imports System.IO

''' <summary>
''' Tests for the draw button, which checks required fields, offers to save, and only after a save
''' writes ARQDAT and closes the form. ARQDAT keeps the company name as its first line, and its
''' second line holds a code, followed by the file path when there is one. The code is 1 for a draw
''' and 9 when the form is left without drawing.
''' </summary>
Public Class DESENHARTESTES
    <Fact>
    Public Sub CAMPO_OBRIGATORIO_VAZIO_PARA_COM_MENSAGEM()
        Using F = ABRIR("GEOTEC")
            RESPONDER("OK")
            F.CMDDESENHAR.PerformClick()
            Assert.Equal({"*** Informe o Nome do Cliente. ***"}, MENSAGENS)
            ' Focus moves to the empty box and the form stays open.
            Assert.Same(F.TXTCLIE, F.ActiveControl)
            Assert.False(F.IsDisposed)
            Assert.Equal({"GEOTEC", "9"}, File.ReadAllLines(ARQDAT))
        End Using
    End Sub

    <Fact>
    Public Sub DESENHAR_PEDE_SALVAR_E_GRAVA_TIPO_1()
        ' No Using block here, because a successful draw disposes the form itself.
        Dim F = ABRIR("GEOTEC")
        Dim ARQ = Path.Combine(PASTA, "A.TXT")
        ' Each required field gets a value, so validation passes and the save prompt is reached.
        For Each C In {F.TXTCLIE, F.TXTREFE, F.TXTENDR, F.TXTBCES, F.TXTNFUR, F.TXTDIMA, F.TXTCOT1,
                       F.TXTENGE, F.TXTDENU, F.TXTDEST, F.TXTNAIN, F.TXTNAINDH, F.TXTNAFI, F.TXTNAFIDH}
            C.Text = "1"
        Next
        F.ComboBox0.SelectedIndex = 1
        RESPONDER("No")
        ' Answering "No" to the save prompt leaves the dialog open and ARQDAT unchanged.
        F.CMDDESENHAR.PerformClick()
        Assert.False(F.IsDisposed)
        Assert.Equal({"GEOTEC", "9"}, File.ReadAllLines(ARQDAT))

        ' Cancelar o arquivo depois do Sim tambem fica no dialogo.
        RESPONDER("Yes")
        F.CMDDESENHAR.PerformClick()
        Assert.False(F.IsDisposed)
        Assert.Equal({"GEOTEC", "9"}, File.ReadAllLines(ARQDAT))

        MENSAGENS.Clear()
        RESPONDER("Yes", ARQ, "OK")
        F.CMDDESENHAR.PerformClick()
        Assert.Equal({"Deseja SALVAR ?", "ARQUIVO " & ARQ & " SALVO COM SUCESSO!"}, MENSAGENS)
        Assert.True(F.IsDisposed)
        ' Code 1 is written together with the saved file's path.
        Assert.Equal({"GEOTEC", "1" & ARQ}, File.ReadAllLines(ARQDAT))
        Assert.Equal("MODELO-2", Bricscad.ApplicationServices.Application.GetSystemVariable("USERS5"))
        Assert.True(File.Exists(ARQ))
    End Sub
End Class
