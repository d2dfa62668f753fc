Imports System.IO

''' <summary>
''' Tests for how the survey dialog starts, switches panels and closes. Each way of closing writes a
''' code to the second line of ARQDAT: 8 plus the file path for CMDVIDEO, and 9 for leaving.
''' </summary>
Public Class DIALOGOTESTES
    <Fact>
    Public Sub ABRE_COM_O_NOME_DA_EMPRESA_E_O_ULTIMO_ARQUIVO()
        ' The second argument to ABRIR is the last file used; it appears in FRMSONDAGEM.
        Using F = ABRIR("GEOTEC", "C:\SONDAGENS\0007-SP-01.TXT")
            Assert.Equal("GEOTEC * BOLETIM DE SONDAGEM", F.Text)
            Assert.Equal("C:\SONDAGENS\0007-SP-01.TXT", F.FRMSONDAGEM.Text)
            Assert.Equal(11, F.ComboBox4.Items.Count)
            Assert.Equal("MODELO-1", F.ComboBox0.Text)
            ' GEOTEC uses the single-line description box, while BELSANEX uses three separate
            ' lines.
            Assert.True(F.TXTTEXTO.Enabled)
            Assert.False(F.TXTTEXTO1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BELSANEX_DESCREVE_EM_TRES_LINHAS()
        Using F = ABRIR("BELSANEX")
            Assert.False(F.TXTTEXTO.Enabled)
            Assert.True(F.TXTTEXTO1.Enabled And F.TXTTEXTO2.Enabled And F.TXTTEXTO3.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CADA_BOTAO_MOSTRA_SO_O_SEU_PAINEL()
        Using F = ABRIR("GEOTEC")
            F.CMDFR2.PerformClick()
            ' Each panel button shows only its own panel and disables itself until another panel
            ' is chosen.
            Assert.True(F.Frame2.Visible And Not F.Frame1.Visible And Not F.Frame3.Visible)
            Assert.False(F.CMDFR2.Enabled)
            F.CMDFR3.PerformClick()
            Assert.True(F.Frame3.Visible And Not F.Frame2.Visible)
            Assert.True(F.CMDFR2.Enabled And Not F.CMDFR3.Enabled)
            F.CMDFR1.PerformClick()
            Assert.True(F.Frame1.Visible And Not F.Frame3.Visible And Not F.CMDFR1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub VIDEO_GRAVA_TIPO_8()
        ' No Using block here, because CMDVIDEO disposes the form.
        Dim F = ABRIR("GEOTEC", "/tmp/A.TXT")
        F.CMDVIDEO.PerformClick()
        Assert.True(F.IsDisposed)
        Assert.Equal({"GEOTEC", "8/tmp/A.TXT"}, File.ReadAllLines(ARQDAT))
    End Sub

    <Fact>
    Public Sub O_COMANDO_ABRE_O_DIALOGO_E_SAIR_GRAVA_TIPO_9()
        PREPARAR("GEOTEC")
        RESPONDER("SAIR")
        ' Running the command opens the dialog; leaving writes code 9 without a path and shows no
        ' message.
        Call New COMANDOS().SONDAGEM()
        Assert.Equal({"GEOTEC", "9"}, File.ReadAllLines(ARQDAT))
        Assert.Empty(MENSAGENS)
    End Sub

    <Fact>
    Public Sub SAIR_COM_DADOS_NAO_SALVOS_PERGUNTA_ANTES()
        Dim F = ABRIR("GEOTEC")
        F.TXTCLIE.Text = "PREFEITURA"
        RESPONDER("No")
        ' After an edit, leaving asks to save; answering "No" still exits with code 9.
        F.CMDSAIR.PerformClick()
        Assert.Equal({"Deseja SALVAR ?"}, MENSAGENS)
        Assert.Equal({"GEOTEC", "9"}, File.ReadAllLines(ARQDAT))
    End Sub
End Class
