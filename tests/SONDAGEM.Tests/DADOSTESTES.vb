Imports System.IO

''' <summary>
''' Tests for how the survey form tidies typed values and how it saves, reopens and shares field
''' data. DIGITAR takes pairs of a control and the text to type into it. CAMPOS snapshots every text
''' box and the report model by name, so a reopened form can be compared with the one that was
''' saved. The last two tests check the reference file ARQREF. It holds four lines per reference:
''' reference, client, address and district.
''' </summary>
Public Class DADOSTESTES
    <Fact>
    Public Sub SAIR_DA_CAIXA_NORMALIZA_O_VALOR()
        Using F = ABRIR("GEOTEC")
            ' The expected values show what leaving each box does: the reference is padded to four
            ' digits, levels get two decimals, text is upper-cased and TXTDENU gets two digits.
            DIGITAR(F, F.TXTREFE, "7", F.TXTCOT1, "3.5", F.TXTENGE, "2", F.TXTNAIN, "seco", F.TXTNAFI, "1.2", F.TXTDENU, "7")
            Assert.Equal({"0007", "3.50", "2.00", "SECO", "1.20", "07"},
                         {F.TXTREFE.Text, F.TXTCOT1.Text, F.TXTENGE.Text, F.TXTNAIN.Text, F.TXTNAFI.Text, F.TXTDENU.Text})
            ' CMDFR2 switches to the blow-count panel, so its boxes can take focus.
            F.CMDFR2.PerformClick()
            DIGITAR(F, F.TXTGO1S, "5", F.TXTCA1S, Nothing, F.TXTGO2S, Nothing)
            ' The form fills the penetration box left with Nothing with 15, and the second blow
            ' count with two blanks. A single-digit count such as 5 is padded on the right to
            ' width two.
            Assert.Equal({"5 ", "15", "  "}, {F.TXTGO1S.Text, F.TXTCA1S.Text, F.TXTGO2S.Text})
        End Using
    End Sub

    ''' <summary>
    ''' Cada caixa de texto e o modelo do relatorio, por nome.
    ''' </summary>
    Private Function CAMPOS(ByVal C As Control) As Dictionary(Of String, String)
        Dim D As New Dictionary(Of String, String)
        ' The walk recurses into every child, so text boxes inside panels are captured too. A
        ' repeated name keeps whichever value is visited last.
        For Each X As Control In C.Controls
            If TypeOf X Is TextBox Or X.Name = "ComboBox0" Then D(X.Name) = X.Text
            For Each P In CAMPOS(X)
                D(P.Key) = P.Value
            Next
        Next
        Return D
    End Function

    <Fact>
    Public Sub SALVAR_E_ABRIR_DEVOLVEM_TODOS_OS_DADOS()
        ' The list-box lines are copied before the form is disposed, so they can be compared with
        ' the reopened form.
        Dim ANTES As Dictionary(Of String, String), GOLPES, CAMADAS As String()
        Dim ARQ As String
        Using F = ABRIR("GEOTEC")
            ARQ = Path.Combine(PASTA, "0007-SP-03.TXT")
            DIGITAR(F, F.TXTREFE, "7", F.TXTNFUR, "SP-03", F.TXTDIMA, "01/02/2026", F.TXTDTMA, "03/02/2026",
                    F.TXTCLIE, "PREFEITURA", F.TXTENDR, "RUA A, 10", F.TXTBCES, "CENTRO", F.TXTCOT1, "3.5",
                    F.TXTENGE, "2", F.TXTNAIN, "1.2", F.TXTNAINDH, "01/02 08:00", F.TXTNAFI, "seco",
                    F.TXTNAFIDH, "03/02 17:00", F.TXTDENU, "7", F.TXTDEST, "JOSE", F.TXTELC1, "10",
                    F.TXTELC2, "12", F.TXTELC3, "15", F.TXTDATAFS, "03/02/2026", F.TXTHOFS1, "08:00",
                    F.TXTNAFS1, "1.20", F.TXTHOFS2, "08:10", F.TXTNAFS2, "1.25", F.TXTHOFS3, "08:20",
                    F.TXTNAFS3, "1.30", F.TXTHOFS4, "08:30", F.TXTNAFS4, "1.35", F.TXTCOMEN, "SEM OBS")
            ' Index 1 is the second report model; DESENHARTESTES shows it reaching USERS5 as
            ' MODELO-2.
            F.ComboBox0.SelectedIndex = 1
            F.CMDFR2.PerformClick()
            DIGITAR(F, F.TXTPROFS, "1", F.TXTGO1S, "5", F.TXTCA1S, "15", F.TXTGO2S, "7", F.TXTCA2S, "15", F.TXTGO3S, "9", F.TXTCA3S, "15")
            ' Each CMDOK adds one blow-count row at the depth in TXTPROFS.
            F.CMDOK.PerformClick()
            DIGITAR(F, F.TXTPROFS, "2", F.TXTGO1S, "12", F.TXTCA1S, "30")
            F.CMDOK.PerformClick()
            F.CMDFR3.PerformClick()
            DIGITAR(F, F.TXTPROF1S, "0", F.TXTPROF2S, "1.5", F.ComboBox1, Nothing)
            ' The material picked here appears as ARGILA in the first layer line checked below.
            F.ComboBox1.SelectedIndex = 2
            F.TXTTEXTO.Text = "ARGILA SILTOSA"
            F.CMDOKM.PerformClick()
            DIGITAR(F, F.TXTPROF1S, "1.5", F.TXTPROF2S, "3", F.ComboBox1, Nothing, F.ComboBox2, Nothing)
            ' Index 3 gives AREIA1 and, on ComboBox2, index 5 gives SILTE, as the second layer
            ' line shows.
            F.ComboBox1.SelectedIndex = 3
            F.ComboBox2.SelectedIndex = 5
            F.CMDOKM.PerformClick()
            ' RESPONDER supplies the file name for the save and the answer to the success message.
            RESPONDER(ARQ, "OK")
            F.CMDSALVARDADOS.PerformClick()
            ' Only the success message appears, so an explicit save does not ask "Deseja SALVAR ?"
            ' first.
            Assert.Equal({"ARQUIVO " & ARQ & " SALVO COM SUCESSO!"}, MENSAGENS)
            ANTES = CAMPOS(F)
            GOLPES = F.LBGOLPES.Items.Cast(Of String).ToArray()
            CAMADAS = F.LBMATERIAL.Items.Cast(Of String).ToArray()
        End Using
        ' Depths are written with two decimals and two integer digits, so 0 becomes 00.00 and 1.5
        ' becomes 01.50. Unused material slots read NENHUM, and the description comes last.
        Assert.StartsWith("00.00 01.50  ARGILA   NENHUM   NENHUM   NENHUM    ARGILA SILTOSA", CAMADAS(0))
        Assert.StartsWith("01.50 03.00  AREIA1   SILTE    NENHUM   NENHUM", CAMADAS(1))

        Using F = ABRIR("GEOTEC")
            RESPONDER(ARQ)
            F.CMDABRIRDADOS.PerformClick()
            Assert.Equal(ARQ, F.FRMSONDAGEM.Text)
            ' The dictionaries must match key by key, so any box that fails to reload fails the
            ' test.
            Assert.Equal(ANTES, CAMPOS(F))
            Assert.Equal(GOLPES, F.LBGOLPES.Items.Cast(Of String))
            Assert.Equal(CAMADAS, F.LBMATERIAL.Items.Cast(Of String))

            ' Cancelar a escolha do arquivo nao recarrega o arquivo ja conhecido.
            F.TXTCLIE.Text = "OUTRO"
            MENSAGENS.Clear()
            ' The edit to TXTCLIE makes the open ask to save first; "No" answers that question,
            ' and no file name is supplied for the open.
            RESPONDER("No")
            F.CMDABRIRDADOS.PerformClick()
            Assert.Equal({"Deseja SALVAR ?", "Nenhum arquivo foi escolhido ou o procedimento foi cancelado pelo usuário."}, MENSAGENS)
            Assert.Equal("OUTRO", F.TXTCLIE.Text)
        End Using
    End Sub

    <Fact>
    Public Sub O_FURO_SP01_GRAVA_A_REFERENCIA_QUE_OUTRO_FURO_ENCONTRA()
        Using F = ABRIR("GEOTEC")
            DIGITAR(F, F.TXTREFE, "12", F.TXTNFUR, "SP-01", F.TXTCLIE, "PREFEITURA", F.TXTENDR, "RUA A", F.TXTBCES, "CENTRO")
            ' Cancelar o primeiro SALVAR nao grava nada.
            RESPONDER()
            F.CMDSALVARDADOS.PerformClick()
            Assert.Equal({"Nenhum arquivo foi escolhido ou o procedimento foi cancelado pelo usuário."}, MENSAGENS)
            Assert.Empty(File.ReadAllLines(ARQREF))
            RESPONDER(Path.Combine(PASTA, "A.TXT"), "OK")
            F.CMDSALVARDADOS.PerformClick()
        End Using
        ' With an SP-01 hole, saving writes the reference, client, address and district as four
        ' lines.
        Assert.Equal({"0012", "PREFEITURA", "RUA A", "CENTRO"}, File.ReadAllLines(ARQREF))

        Using F = REABRIR()
            ' Typing the same reference on another hole fills the client, address and district
            ' back from ARQREF.
            DIGITAR(F, F.TXTREFE, "12", F.TXTNFUR, "SP-02")
            Assert.Equal({"PREFEITURA", "RUA A", "CENTRO"}, {F.TXTCLIE.Text, F.TXTENDR.Text, F.TXTBCES.Text})
        End Using
    End Sub

    <Fact>
    Public Sub O_FURO_SP01_ATUALIZA_A_REFERENCIA_DO_RELATORIO()
        Using F = ABRIR("GEOTEC")
            ' The file starts with two four-line records, one of them for reference 0012.
            File.WriteAllLines(ARQREF, {"0003", "OUTRO", "RUA B", "SUL", "0012", "ANTIGO", "RUA C", "NORTE"})
            DIGITAR(F, F.TXTREFE, "12", F.TXTNFUR, "SP-01", F.TXTCLIE, "PREFEITURA", F.TXTENDR, "RUA A", F.TXTBCES, "CENTRO")
            RESPONDER(Path.Combine(PASTA, "A.TXT"), "OK")
            F.CMDSALVARDADOS.PerformClick()
        End Using
        ' The 0012 record is replaced in place and the other record is kept unchanged.
        Assert.Equal({"0003", "OUTRO", "RUA B", "SUL", "0012", "PREFEITURA", "RUA A", "CENTRO"}, File.ReadAllLines(ARQREF))
        ' The path of the reference file is also stored in the USERS2 system variable.
        Assert.Equal(ARQREF, Bricscad.ApplicationServices.Application.GetSystemVariable("USERS2"))
    End Sub
End Class
