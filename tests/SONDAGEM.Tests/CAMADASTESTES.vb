''' <summary>
''' xUnit tests that drive the layer panel as a user would: open the form through ABRIR, show
''' Frame3, type depths with DIGITAR, click CMDOKM or CMDDELM, then check the boxes and LBMATERIAL
''' rows.
''' </summary>
Public Class CAMADASTESTES
    <Fact>
    Public Sub MATERIAIS_VAZIOS_RECEBEM_NENHUM_E_O_FUNDO_E_O_LIMITE()
        Using F = ABRIR("GEOTEC")
            F.CMDFR3.PerformClick()
            DIGITAR(F, F.TXTPROF1S, "4", F.TXTPROF2S, "4", F.ComboBox1, Nothing, F.ComboBox2, Nothing, F.ComboBox3, Nothing, F.ComboBox4, Nothing)
            Assert.Equal({"NENHUM", "NENHUM", "NENHUM", "NENHUM"}, {F.ComboBox1.Text, F.ComboBox2.Text, F.ComboBox3.Text, F.ComboBox4.Text})
            Assert.Equal("LIMITE DA SONDAGEM", F.TXTTEXTO.Text)
            F.CMDOKM.PerformClick()
            ' Depth 4 shows as "04.00", and SUBLBMATERIAL pads each material to 8 characters and
            ' the 18-character text to 20, hence the trailing spaces.
            Assert.Equal({"04.00 04.00  NENHUM   NENHUM   NENHUM   NENHUM    LIMITE DA SONDAGEM  "}, F.LBMATERIAL.Items.Cast(Of String))
            Assert.Equal("", F.TXTPROF1S.Text)
            F.CMDDELM.PerformClick()
            Assert.Empty(F.LBMATERIAL.Items)
        End Using
    End Sub

    <Fact>
    Public Sub CAMADA_ABAIXO_DE_OUTRAS_MANTEM_OS_MATERIAIS_DELAS()
        Using F = ABRIR("GEOTEC")
            F.CMDFR3.PerformClick()
            DIGITAR(F, F.TXTPROF1S, "0", F.TXTPROF2S, "1.5")
            ' Index 2 of LMC is ARGILA; index 3, set after reselecting row 0, is AREIA1.
            F.ComboBox1.SelectedIndex = 2
            F.CMDOKM.PerformClick()
            DIGITAR(F, F.TXTPROF1S, "1.5", F.TXTPROF2S, "3")
            F.CMDOKM.PerformClick()
            F.LBMATERIAL.SelectedIndex = 0
            F.ComboBox1.SelectedIndex = 3
            F.CMDOKM.PerformClick()
            DIGITAR(F, F.TXTPROF1S, "3", F.TXTPROF2S, "4")
            F.CMDOKM.PerformClick()
            Assert.Equal(3, F.LBMATERIAL.Items.Count)
            Assert.StartsWith("00.00 01.50  AREIA1 ", F.LBMATERIAL.Items(0))
            ' Reselecting row 0 checks that the combo box shows the updated material.
            F.LBMATERIAL.SelectedIndex = 0
            Assert.Equal("AREIA1", F.ComboBox1.Text)
        End Using
    End Sub
End Class
