' Handles the edit events of the sounding form: each watched text box raises FLAGSALVAR once it
' holds text, and numeric boxes are rewritten on losing focus into a fixed-decimal form with a dot
' separator. Layer rows live in MATERIAL, rows 1 to NM with columns 1 to 16, kept in ascending
' order of the column-1 depth. CMDOKM updates or inserts a row and CMDDELM removes one; both
' rebuild the rows in the scratch table MATERIALV and then copy them back. The zero-based
' LBMATERIAL index, kept in ILBM, maps to MATERIAL row ILBM + 1, and selecting an item loads that
' row into the editors. The four combo boxes keep ILM1 to ILM4 as indices into LMN and LMC, and
' CMDOKM stores those values in the row.
Partial Friend Class FormSONDAGEM
    Inherits System.Windows.Forms.Form

#Region "Código gerado pelo Windows Form Designer "
	Public WithEvents TXTDTMA As System.Windows.Forms.TextBox
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents ComboBox0 As System.Windows.Forms.ComboBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents CMDVIDEO As System.Windows.Forms.Button
#End Region 

    Private Sub TXTCLIE_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTCLIE.TextChanged
        ' These handlers only ever raise FLAGSALVAR; emptying a box leaves it as it was.
        If TXTCLIE.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTREFE_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTREFE.TextChanged
        If TXTREFE.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTNFUR_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTNFUR.TextChanged
        If TXTNFUR.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTNFUR_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTNFUR.LostFocus

        ' SUBLERREF runs only when a value was typed, TXTENDR is still empty and the value is not
        ' the literal SP-01, so once TXTENDR holds text, leaving this box does not call it again.
        If TXTNFUR.Text <> "" And TXTENDR.Text = "" And TXTNFUR.Text <> "SP-01" Then
            SUBLERREF()
        End If
    End Sub

    Private Sub TXTENDR_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTENDR.TextChanged
        If TXTENDR.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTBCES_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTBCES.TextChanged
        If TXTBCES.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTCOT1_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTCOT1.TextChanged
        If TXTCOT1.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTCOT1_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCOT1.LostFocus

        If TXTCOT1.Text <> "" Then
            ' Val reads only a dot as the decimal point, so a typed "3,5" becomes 3.00. Format
            ' uses the culture's separator, and the loop turns a comma back into a dot so a later
            ' Val reads the stored text correctly.
            TXTCOT1.Text = Format(Val(TXTCOT1.Text), "0.00")
            TXT = ""
            ' Example: a typed 3.456 gives Val 3.456 and Format 3.46, or 3,46 under a comma
            ' culture, and the loop yields 3.46 either way.
            For I = 1 To Len(TXTCOT1.Text)
                If Mid(TXTCOT1.Text, I, 1) = "," Then TXT = TXT & "." Else TXT = TXT & Mid(TXTCOT1.Text, I, 1)
            Next I
            TXTCOT1.Text = TXT
        End If
    End Sub

    Private Sub TXTENGE_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTENGE.TextChanged
        If TXTENGE.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTENGE_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTENGE.LostFocus

        If TXTENGE.Text <> "" Then
            ' Same normalization as TXTCOT1_Exit: 12 becomes 12.00 and 7,5 becomes 7.00.
            TXTENGE.Text = Format(Val(TXTENGE.Text), "0.00")
            TXT = ""
            For I = 1 To Len(TXTENGE.Text)
                If Mid(TXTENGE.Text, I, 1) = "," Then TXT = TXT & "." Else TXT = TXT & Mid(TXTENGE.Text, I, 1)
            Next I
            TXTENGE.Text = TXT
        End If
    End Sub

    Private Sub TXTDIMA_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTDIMA.TextChanged
        If TXTDIMA.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTNAIN_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTNAIN.TextChanged
        If TXTNAIN.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTNAIN_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTNAIN.LostFocus

        If TXTNAIN.Text <> "" Then
            ' Upper-casing first lets seco or nfe typed in any case match the two word markers,
            ' which are kept as text; any other word becomes 0.00, because Val returns 0 for text
            ' with no leading digits.
            TXTNAIN.Text = StrConv(TXTNAIN.Text, vbUpperCase)
            If TXTNAIN.Text <> "SECO" And TXTNAIN.Text <> "NFE" Then
                TXTNAIN.Text = Format(Val(TXTNAIN.Text), "0.00")
                TXT = ""
                For I = 1 To Len(TXTNAIN.Text)
                    If Mid(TXTNAIN.Text, I, 1) = "," Then TXT = TXT & "." Else TXT = TXT & Mid(TXTNAIN.Text, I, 1)
                Next I
                TXTNAIN.Text = TXT
            End If
        End If
    End Sub

    Private Sub TXTNAINDH_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTNAINDH.TextChanged
        If TXTNAINDH.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTNAFI_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTNAFI.TextChanged
        If TXTNAFI.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTNAFI_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTNAFI.LostFocus

        If TXTNAFI.Text <> "" Then
            ' Same rule as TXTNAIN_Exit: SECO and NFE stay as words, and everything else is
            ' formatted as a number with a dot.
            TXTNAFI.Text = StrConv(TXTNAFI.Text, vbUpperCase)
            If TXTNAFI.Text <> "SECO" And TXTNAFI.Text <> "NFE" Then
                TXTNAFI.Text = Format(Val(TXTNAFI.Text), "0.00")
                TXT = ""
                For I = 1 To Len(TXTNAFI.Text)
                    If Mid(TXTNAFI.Text, I, 1) = "," Then TXT = TXT & "." Else TXT = TXT & Mid(TXTNAFI.Text, I, 1)
                Next I
                TXTNAFI.Text = TXT
            End If
        End If
    End Sub

    Private Sub TXTNAFIDH_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTNAFIDH.TextChanged
        If TXTNAFIDH.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTDENU_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTDENU.TextChanged
        If TXTDENU.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTDENU_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTDENU.LostFocus
        If TXTDENU.Text <> "" Then
            ' Format with 00 rounds to a whole number and pads it to two digits: 7 gives 07, 7.6
            ' gives 08 and text gives 00, so no comma can appear here.
            TXTDENU.Text = Format(Val(TXTDENU.Text), "00")
        End If
    End Sub

    Private Sub TXTDEST_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTDEST.TextChanged
        If TXTDEST.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTELC1_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTELC1.TextChanged
        If TXTELC1.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTELC2_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTELC2.TextChanged
        If TXTELC2.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTELC3_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTELC3.TextChanged
        If TXTELC3.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub TXTREFE_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTREFE.LostFocus
        ' This runs even when the box is empty, so leaving it blank writes 0000 and, through
        ' TXTREFE_TextChanged, raises FLAGSALVAR; 12 becomes 0012.
        TXTREFE.Text = Format(Val(TXTREFE.Text), "0000")
    End Sub

    Private Sub TXTCOMEN_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TXTCOMEN.TextChanged
        If TXTCOMEN.Text <> "" Then FLAGSALVAR = True
    End Sub

    Private Sub CMDOKM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDOKM.Click

        ' FLAGINS stays true only when no existing row has the same column-1 text and the top
        ' depth is not empty.
        FLAGINS = True
        If NM > 0 Then
            For I = 1 To NM
                ' The match is on exact text, so it relies on TXTPROF1S holding the same 00.00
                ' form that the stored rows were saved in.
                If TXTPROF1S.Text = MATERIAL(I, 1) Then
                    FLAGINS = False
                    MATERIAL(I, 1) = TXTPROF1S.Text
                    MATERIAL(I, 2) = TXTPROF2S.Text
                    MATERIAL(I, 3) = LMN(ILM1)
                    MATERIAL(I, 4) = LMN(ILM2)
                    MATERIAL(I, 5) = LMN(ILM3)
                    MATERIAL(I, 6) = LMN(ILM4)
                    MATERIAL(I, 13) = LMC(ILM1)
                    MATERIAL(I, 14) = LMC(ILM2)
                    MATERIAL(I, 15) = LMC(ILM3)
                    MATERIAL(I, 16) = LMC(ILM4)
                    ' With FLAGGEO set, the description spans columns 7 to 9; otherwise only
                    ' column 7 is written. Columns 10 to 12 are copied around but never set by
                    ' this form.
                    If FLAGGEO Then
                        MATERIAL(I, 7) = TXTTEXTO1.Text
                        MATERIAL(I, 8) = TXTTEXTO2.Text
                        MATERIAL(I, 9) = TXTTEXTO3.Text
                    Else
                        MATERIAL(I, 7) = TXTTEXTO.Text
                    End If
                    ' ILBM becomes the zero-based list index of the updated row.
                    ILBM = I - 1
                End If
            Next I
        End If
        ' An empty top depth neither updates nor inserts, yet the list is still refreshed and the
        ' editors are cleared below.
        If TXTPROF1S.Text = "" Then FLAGINS = False
        If FLAGINS = True Then

            'INSERE O NOVO VALOR NO VETOR MATERIALV
            I = 1
            K = 1
            Do While Val(TXTPROF1S.Text) > Val(MATERIAL(I, 1)) And I <= NM
                For J = 1 To 16
                    MATERIALV(K, J) = MATERIAL(I, J)
                Next J
                I = I + 1
                K = K + 1
            Loop
            ILBM = K - 1 'ATUALIZA O POSICIONAMENTO DA LISTBOX
            MATERIALV(I, 1) = TXTPROF1S.Text
            MATERIALV(I, 2) = TXTPROF2S.Text
            MATERIALV(I, 3) = LMN(ILM1)
            MATERIALV(I, 4) = LMN(ILM2)
            MATERIALV(I, 5) = LMN(ILM3)
            MATERIALV(I, 6) = LMN(ILM4)
            MATERIALV(I, 13) = LMC(ILM1)
            MATERIALV(I, 14) = LMC(ILM2)
            MATERIALV(I, 15) = LMC(ILM3)
            MATERIALV(I, 16) = LMC(ILM4)
            If FLAGGEO Then
                MATERIALV(I, 7) = TXTTEXTO1.Text
                MATERIALV(I, 8) = TXTTEXTO2.Text
                MATERIALV(I, 9) = TXTTEXTO3.Text
            Else
                MATERIALV(I, 7) = TXTTEXTO.Text
            End If
            K = K + 1
            Do While I <= NM
                For J = 1 To 16
                    MATERIALV(K, J) = MATERIAL(I, J)
                Next J
                I = I + 1
                K = K + 1
            Loop
            ' MATERIALV now holds NM + 1 rows in order, and all of them are copied back so
            ' MATERIAL stays sorted.
            NM = NM + 1
            For I = 1 To NM
                For J = 1 To 16
                    MATERIAL(I, J) = MATERIALV(I, J)
                Next J
            Next I
        End If
        ' This runs after an update, an insert or an empty input alike. Setting SelectedIndex can
        ' raise LBMATERIAL_SelectedIndexChanged, which loads row ILBM + 1 into the editors before
        ' the lines below clear them.
        SUBLBMATERIAL()
        LBMATERIAL.SelectedIndex = ILBM
        TXTPROF1S.Focus()
        TXTPROF1S.Text = ""
        TXTPROF2S.Text = ""
        ComboBox1.Text = ""
        ComboBox2.Text = ""
        ComboBox3.Text = ""
        ComboBox4.Text = ""
        TXTTEXTO1.Text = ""
        TXTTEXTO2.Text = ""
        TXTTEXTO3.Text = ""
        TXTTEXTO.Text = ""
        FLAGSALVAR = True
    End Sub

    Private Sub CMDDELM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDDELM.Click
        ' The row removed is chosen by ILBM, not read from the list here; the two stay equal
        ' because LBMATERIAL_SelectedIndexChanged copies the index into ILBM.
        If LBMATERIAL.SelectedIndex > -1 Then
            K = 1
            ' Every row except row ILBM + 1 is copied into MATERIALV in its original order, so the
            ' sort order is kept.
            For I = 1 To NM
                If ILBM <> I - 1 Then
                    For J = 1 To 16
                        MATERIALV(K, J) = MATERIAL(I, J)
                    Next J
                    K = K + 1
                End If
            Next I
            NM = NM - 1
            ' Keeps the selection in range after removing the last row: with 3 rows and ILBM = 2,
            ' NM becomes 2 and ILBM becomes 1. Removing the only row gives ILBM = -1, which clears
            ' the selection.
            If ILBM = NM Then ILBM = ILBM - 1
            For I = 1 To NM
                For J = 1 To 16
                    MATERIAL(I, J) = MATERIALV(I, J)
                Next J
            Next I
        End If
        ' The refresh and the clearing run even when nothing was selected.
        SUBLBMATERIAL()
        LBMATERIAL.SelectedIndex = ILBM
        TXTPROF1S.Focus()
        TXTPROF1S.Text = ""
        TXTPROF2S.Text = ""
        ComboBox1.Text = ""
        ComboBox2.Text = ""
        ComboBox3.Text = ""
        ComboBox4.Text = ""
        TXTTEXTO1.Text = ""
        TXTTEXTO2.Text = ""
        TXTTEXTO3.Text = ""
        TXTTEXTO.Text = ""
        FLAGSALVAR = True
    End Sub

    Private Sub TXTPROF1S_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTPROF1S.LostFocus
        If TXTPROF1S.Text <> "" Then
            TXTPROF1S.Text = Format(Val(TXTPROF1S.Text), "00.00")
            TXT = ""
            ' Only the first five characters are kept, which fits the 00.00 form for depths below
            ' 100; a formatted 123.45 would keep only 123.4.
            For I = 1 To 5
                If Mid(TXTPROF1S.Text, I, 1) = "," Then TXT = TXT & "." Else TXT = TXT & Mid(TXTPROF1S.Text, I, 1)
            Next I
            TXTPROF1S.Text = TXT
        End If
    End Sub

    Private Sub TXTPROF2S_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTPROF2S.LostFocus
        If TXTPROF2S.Text <> "" Then
            TXTPROF2S.Text = Format(Val(TXTPROF2S.Text), "00.00")
            TXT = ""
            For I = 1 To 5
                If Mid(TXTPROF2S.Text, I, 1) = "," Then TXT = TXT & "." Else TXT = TXT & Mid(TXTPROF2S.Text, I, 1)
            Next I
            TXTPROF2S.Text = TXT
            ' Filling the bottom depth starts a chain of defaults: ComboBox1 gets item 0 if it is
            ' empty, and each combo's LostFocus does the same for the next one, through ComboBox4.
            If ComboBox1.Text = "" Then ComboBox1.SelectedIndex = 0
            ' Equal top and bottom depths mark a zero-thickness row, and the default label fills
            ' the description box only when it is empty.
            If TXTPROF2S.Text = TXTPROF1S.Text Then
                If FLAGGEO Then
                    If TXTTEXTO1.Text = "" Then TXTTEXTO1.Text = "LIMITE DA SONDAGEM"
                Else
                    If TXTTEXTO.Text = "" Then TXTTEXTO.Text = "LIMITE DA SONDAGEM"
                End If
            End If
        End If
    End Sub

    Private Sub ComboBox0_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged
        ' Replaces the shown text with the TIPOREL entry at the same zero-based index, so the list
        ' items and TIPOREL must line up.
        ComboBox0.Text = TIPOREL(ComboBox0.SelectedIndex)
    End Sub

    Private Sub ComboBox1_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ComboBox1.TextChanged
        ' ILM1 follows the selected index, which is -1 when the text matches no item. LMN at that
        ' index goes into TXTHT1 only for a real selection, and CMDOKM later stores LMN and LMC at
        ' ILM1.
        ILM1 = ComboBox1.SelectedIndex : If ILM1 > -1 Then TXTHT1 = LMN(ILM1)
    End Sub
    Private Sub COMBOBOX1_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.LostFocus

        If ComboBox2.Text = "" Then ComboBox2.SelectedIndex = 0
    End Sub

    Private Sub ComboBox2_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ComboBox2.TextChanged
        ILM2 = ComboBox2.SelectedIndex : If ILM2 > -1 Then TXTHT2 = LMN(ILM2)
    End Sub

    Private Sub COMBOBOX2_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.LostFocus

        If ComboBox3.Text = "" Then ComboBox3.SelectedIndex = 0
    End Sub

    Private Sub ComboBox3_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ComboBox3.TextChanged
        ILM3 = ComboBox3.SelectedIndex : If ILM3 > -1 Then TXTHT3 = LMN(ILM3)
    End Sub

    Private Sub COMBOBOX3_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.LostFocus

        If ComboBox4.Text = "" Then ComboBox4.SelectedIndex = 0
    End Sub
    Private Sub ComboBox4_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ComboBox4.TextChanged
        ILM4 = ComboBox4.SelectedIndex : If ILM4 > -1 Then TXTHT4 = LMN(ILM4)
    End Sub

    Private Sub LBMATERIAL_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LBMATERIAL.SelectedIndexChanged

        ILBM = LBMATERIAL.SelectedIndex
        ' MATERIAL rows are one-based while list indices are zero-based, hence the + 1.
        I = ILBM + 1
        TXTPROF1S.Text = MATERIAL(I, 1)
        TXTPROF2S.Text = MATERIAL(I, 2)
        ' Setting each combo's text raises its TextChanged handler, which resets ILM1 to ILM4 from
        ' SelectedIndex. The SUBIMATERIAL lines must therefore come after these, so that the
        ' indices are rebuilt from the stored LMN values in columns 3 to 6.
        ComboBox1.Text = MATERIAL(I, 13)
        ComboBox2.Text = MATERIAL(I, 14)
        ComboBox3.Text = MATERIAL(I, 15)
        ComboBox4.Text = MATERIAL(I, 16)
        ILM1 = SUBIMATERIAL(MATERIAL(I, 3))
        ILM2 = SUBIMATERIAL(MATERIAL(I, 4))
        ILM3 = SUBIMATERIAL(MATERIAL(I, 5))
        ILM4 = SUBIMATERIAL(MATERIAL(I, 6))
        ' Mirrors CMDOKM: the three boxes are filled from columns 7 to 9, or the single box from
        ' column 7, depending on the current FLAGGEO.
        If FLAGGEO Then
            TXTTEXTO1.Text = MATERIAL(I, 7)
            TXTTEXTO2.Text = MATERIAL(I, 8)
            TXTTEXTO3.Text = MATERIAL(I, 9)
        Else
            TXTTEXTO.Text = MATERIAL(I, 7)
        End If

    End Sub
End Class
