''' <summary>
''' Tests for the blow-count list, which keeps its rows ordered by depth. Selecting a row loads it
''' back into the entry boxes, and CMDDEL deletes it.
''' </summary>
Public Class GOLPESTESTES
    ''' <summary>
    ''' ADICIONAR adds one row with a fixed penetration of 15.
    ''' </summary>
    Private Sub ADICIONAR(ByVal F As FormSONDAGEM, ByVal PROF As String, ByVal GOLPES1 As String)
        DIGITAR(F, F.TXTPROFS, PROF, F.TXTGO1S, GOLPES1, F.TXTCA1S, "15")
        F.CMDOK.PerformClick()
    End Sub

    <Fact>
    Public Sub LINHAS_EM_ORDEM_DE_PROFUNDIDADE_E_APAGADAS()
        Using F = ABRIR("GEOTEC")
            F.CMDFR2.PerformClick()
            ADICIONAR(F, "03.00", "12")
            ADICIONAR(F, "01.00", " 5")
            ADICIONAR(F, "10.00", "30")
            ' Rows are added out of order but listed by depth, and the depth box is cleared after
            ' each add.
            Assert.Equal({"01.00", "03.00", "10.00"}, F.LBGOLPES.Items.Cast(Of String).Select(Function(L) L.Substring(0, 5)))
            ' The blow count " 5" is right-aligned in its column.
            Assert.StartsWith("01.00     5    15", F.LBGOLPES.Items(0))
            Assert.Equal("", F.TXTPROFS.Text)

            F.LBGOLPES.SelectedIndex = 1
            ' Selecting a row loads its depth and blow count back into the boxes.
            Assert.Equal("03.00", F.TXTPROFS.Text)
            Assert.Equal("12", F.TXTGO1S.Text)
            ' CMDDEL removes the selected row and keeps the others in order.
            F.CMDDEL.PerformClick()
            Assert.Equal({"01.00", "10.00"}, F.LBGOLPES.Items.Cast(Of String).Select(Function(L) L.Substring(0, 5)))
        End Using
    End Sub
End Class
