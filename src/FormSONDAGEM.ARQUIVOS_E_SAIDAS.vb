' Loads a sondagem text file into the form's fields and into the GOLPES and MATERIAL tables,
' writes them back in the same fixed-column layout, and handles the buttons that set XTIPO, call
' GRAVARARQDAT and close the form. Open and save share the LINHA buffer, the NG and NM row counts,
' the current path XARQTXT and the unsaved-changes flag FLAGSALVAR. The open parser reads each
' value at the exact column and width that the save routine writes it, so a width changed in one
' routine must be changed in the other. LERARQDAT reads the XARQDAT file, which supplies XNOME,
' XTIPO and the starting XARQTXT.
Partial Class FormSONDAGEM
    Inherits System.Windows.Forms.Form

    Private Sub CMDABRIRDADOS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDABRIRDADOS.Click
        ' FLAGSALVAR marks unsaved edits. The optional save runs before the dialog opens, and the
        ' open goes ahead whether or not that save wrote a file.
        If FLAGSALVAR Then
            If MsgBox("Deseja SALVAR ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aviso") = MsgBoxResult.Yes Then CMDSALVARDADOS_Click(CMDSALVARDADOS, New System.EventArgs())
        End If
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ReadOnlyChecked = True
        OpenFileDialog1.Title = "Selecione Arquivo de Sondagem..."
        ' Preselects the current file, so reopening or switching starts from the last path used.
        OpenFileDialog1.FileName = XARQTXT
        OpenFileDialog1.DefaultExt = "txt"
        OpenFileDialog1.Filter = "Arquivo de Sondagem (*.txt) |*.txt"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            XARQTXT = OpenFileDialog1.FileName

            FRMSONDAGEM.Text = XARQTXT
            Me.Text = XNOME & " * BOLETIM DE SONDAGEM"

            ' File number 1 is also used by LERARQDAT, so the two reads must not overlap. A file
            ' that ends before all lines below are read raises an error, and Finally still closes it.
            FileOpen(1, XARQTXT, OpenMode.Input)
            Try

            ' Exactly 20 header lines are read before the blow count, matching the 20 lines
            ' CMDSALVARDADOS_Click writes. If the save adds a line that is not read here, every
            ' later line is read one line off.
            LINHA(1) = LineInput(1)
            LINHA(2) = LineInput(1)
            LINHA(3) = LineInput(1)

            LINHA(4) = LineInput(1)
            LINHA(5) = LineInput(1)

            LINHA(6) = LineInput(1)
            LINHA(7) = LineInput(1)
            LINHA(8) = LineInput(1)
            LINHA(9) = LineInput(1)

            LINHA(10) = LineInput(1)
            LINHA(11) = LineInput(1)

            LINHA(12) = LineInput(1)
            LINHA(13) = LineInput(1)
            LINHA(14) = LineInput(1)

            LINHA(15) = LineInput(1)
            LINHA(16) = LineInput(1)
            LINHA(17) = LineInput(1)
            LINHA(18) = LineInput(1)
            LINHA(19) = LineInput(1)

            LINHA(20) = LineInput(1)

            ' Every header label written on save is 24 characters wide, so values start at column
            ' 25. Trim drops the padding that LSet and RSet add on save.
            TXTREFE.Text = Trim(Mid(LINHA(1), 25))
            TXTCLIE.Text = Trim(Mid(LINHA(2), 25))
            TXTENDR.Text = Trim(Mid(LINHA(3), 25))
            TXTBCES.Text = Trim(Mid(LINHA(4), 25))
            ComboBox0.Text = Trim(Mid(LINHA(5), 25))
            TXTNFUR.Text = Trim(Mid(LINHA(6), 25))
            ' Save writes the two values joined by a dash, so these columns only line up when the
            ' first value has exactly 10 characters. For example, "01/02/2020-03/02/2020" puts the
            ' dash at column 35.
            TXTDIMA.Text = Trim(Mid(LINHA(7), 25, 10))
            TXTDTMA.Text = Trim(Mid(LINHA(7), 36, 10))
            TXTCOT1.Text = Trim(Mid(LINHA(8), 25))


            TXTENGE.Text = Trim(Mid(LINHA(9), 25))
            ' A 10-character level and a 20-character date/time, matching the LSet widths in
            ' CMDSALVARDADOS_Click.
            TXTNAIN.Text = Trim(Mid(LINHA(10), 25, 10))
            TXTNAINDH.Text = Trim(Mid(LINHA(10), 35, 20))
            TXTNAFI.Text = Trim(Mid(LINHA(11), 25, 10))
            TXTNAFIDH.Text = Trim(Mid(LINHA(11), 35, 20))

            TXTDENU.Text = Trim(Mid(LINHA(12), 25))
            TXTDEST.Text = Trim(Mid(LINHA(13), 25))

            ' Three 5-character fields, matching the RSet widths on save.
            TXTELC1.Text = Trim(Mid(LINHA(14), 25, 5))
            TXTELC2.Text = Trim(Mid(LINHA(14), 30, 5))
            TXTELC3.Text = Trim(Mid(LINHA(14), 35, 5))
            TXTDATAFS.Text = Trim(Mid(LINHA(15), 25, 10))

            TXTHOFS1.Text = Trim(Mid(LINHA(16), 25, 5))
            TXTNAFS1.Text = Trim(Mid(LINHA(16), 30, 5))
            TXTHOFS2.Text = Trim(Mid(LINHA(17), 25, 5))
            TXTNAFS2.Text = Trim(Mid(LINHA(17), 30, 5))
            TXTHOFS3.Text = Trim(Mid(LINHA(18), 25, 5))
            TXTNAFS3.Text = Trim(Mid(LINHA(18), 30, 5))
            TXTHOFS4.Text = Trim(Mid(LINHA(19), 25, 5))
            TXTNAFS4.Text = Trim(Mid(LINHA(19), 30, 5))


            TXTCOMEN.Text = Trim(Mid(LINHA(20), 25))

            ' Val skips spaces and stops at the first non-numeric character. A line with no number
            ' gives 0, so the loop is skipped and the list below is just cleared.
            TXT = LineInput(1)
            NG = Val(TXT) ' NUMERO DE GOLPES

            For I = 1 To NG
                ' Worked example: "01.00   12/15   13/15   14/15" splits into "01.00", "12", "15",
                ' "13", "15", "14" and "15". The slashes at columns 11, 19 and 27 and the spaces
                ' between the pairs are skipped.
                GOLPESX = LineInput(1)
                GOLPES(I, 1) = Mid(GOLPESX, 1, 5)
                GOLPES(I, 2) = Mid(GOLPESX, 9, 2)
                GOLPES(I, 3) = Mid(GOLPESX, 12, 2)
                GOLPES(I, 4) = Mid(GOLPESX, 17, 2)
                GOLPES(I, 5) = Mid(GOLPESX, 20, 2)
                GOLPES(I, 6) = Mid(GOLPESX, 25, 2)
                GOLPES(I, 7) = Mid(GOLPESX, 28, 2)
            Next I

            ' Clearing first stops rows from a previously opened file from staying under the new
            ' ones. Item k of the list shows GOLPES row k+1.
            LBGOLPES.Items.Clear()

            For I = 1 To NG
                LBGOLPES.Items.Add(GOLPES(I, 1) & "    " & GOLPES(I, 2) & "    " & GOLPES(I, 3) & "       " & GOLPES(I, 4) & "    " & GOLPES(I, 5) & "        " & GOLPES(I, 6) & "    " & GOLPES(I, 7))
            Next I
            ' Index -1 leaves no row selected after a load. ILB is set to the same value.
            ILB = -1 : LBGOLPES.SelectedIndex = ILB

            ' Save writes this line as RSet(NM, 5) & "[CAMADAS]". Val of "    3[CAMADAS]" gives 3.
            TXT = LineInput(1)
            NM = Val(TXT)
            For I = 1 To NM
                ' Each layer takes two lines: the fixed-column values, then a free-text line kept
                ' whole in column 7.
                MATERIALX = LineInput(1)
                MATERIAL(I, 7) = LineInput(1)
                ' The start columns 1, 9, 17, 25, 33 and 41 match save: a 5-character value plus 3
                ' spaces for fields 1 and 2, and a 6-character value plus 2 spaces for fields 3 to
                ' 6.
                MATERIAL(I, 1) = Mid(MATERIALX, 1, 5)
                MATERIAL(I, 2) = Mid(MATERIALX, 9, 5)
                MATERIAL(I, 3) = Mid(MATERIALX, 17, 6)
                MATERIAL(I, 4) = Mid(MATERIALX, 25, 6)
                MATERIAL(I, 5) = Mid(MATERIALX, 33, 6)
                MATERIAL(I, 6) = Mid(MATERIALX, 41, 6)
                ' Columns 13 to 16 hold the SUBMATERIAL result for fields 3 to 6. They are
                ' recomputed on every load rather than read from the file.
                MATERIAL(I, 13) = SUBMATERIAL(MATERIAL(I, 3))
                MATERIAL(I, 14) = SUBMATERIAL(MATERIAL(I, 4))
                MATERIAL(I, 15) = SUBMATERIAL(MATERIAL(I, 5))
                MATERIAL(I, 16) = SUBMATERIAL(MATERIAL(I, 6))
            Next I
            SUBLBMATERIAL()

            Finally
            FileClose(1)
            End Try
            ' These steps run only after the whole file has been read and closed without an error.
            CMDFR1_Click(CMDFR1, New System.EventArgs())

            ' The fields now match the file on disk, so there is nothing to save.
            FLAGSALVAR = False

        Else
            MsgBox("Nenhum arquivo foi escolhido ou o procedimento foi cancelado pelo usuário.", MsgBoxStyle.Information, "Arquivo não definido")
        End If

    End Sub
    Private Sub CMDSALVARDADOS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDSALVARDADOS.Click
        ' The CAD user variables are set before any dialog opens, so a cancelled save still
        ' updates them.
        Bricscad.ApplicationServices.Application.SetSystemVariable("USERS2", XARQREF)
        Bricscad.ApplicationServices.Application.SetSystemVariable("USERS4", XARQDAT)
        Bricscad.ApplicationServices.Application.SetSystemVariable("USERI5", XTIPO)

        ' Once a path is known, from an open, an earlier save or LERARQDAT, saving overwrites that
        ' file without asking.
        If XARQTXT = "" Then
            SaveFileDialog1.Title = "Selecione Arquivo de Sondagem..."
            SaveFileDialog1.Filter = "Arquivo de Sondagem (*.txt) |*.txt"
            ' The default name joins the reference and the hole number, for example "R12" and
            ' "SP-01" give "R12-SP-01".
            If XARQTXT = "" Then XARQTXT = TXTREFE.Text & "-" & TXTNFUR.Text
            SaveFileDialog1.FileName = XARQTXT
            ' A cancel empties XARQTXT. The else branch then reports it, and the next save asks
            ' again.
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then XARQTXT = SaveFileDialog1.FileName Else XARQTXT = ""
        End If

        If XARQTXT <> "" Then

            FRMSONDAGEM.Text = XARQTXT
            Me.Text = XNOME & " * BOLETIM DE SONDAGEM"

            ' OpenMode.Output creates the file or empties an existing one before writing.
            FileOpen(2, XARQTXT, OpenMode.Output)
            LI(1) = "RELATÓRIO............ = "
            LI(2) = "CLIENTE ............. = "
            LI(3) = "ENDERECO DA OBRA .... = "
            LI(4) = "BAIRRO/CIDADE/ESTADO  = "
            LI(5) = "MODELO DE RELATORIO....."
            LI(6) = "NUMERO DO FURO ...... = "
            LI(7) = "DATA ................ = "
            LI(8) = "COTA ................ = "
            LI(9) = "REVESTIMENTO ........ = "
            LI(10) = "NIVEL DE AGUA INICIAL = "
            LI(11) = "NIVEL DE AGUA FINAL   = "

            LI(12) = "NUMERO DO DESENHO ... = "
            LI(13) = "DESENHISTA .......... = "
            LI(14) = "ENSAIO DE LAVAGEM.123 = "
            LI(15) = "DATA NA FIM SONDAGEM. = "
            LI(16) = "HORA - NA 1.......... = "
            LI(17) = "HORA - NA 2.......... = "
            LI(18) = "HORA - NA 3.......... = "
            LI(19) = "HORA - NA 4.......... = "
            LI(20) = "COMENTARIOS.......... = "

            LINHA(1) = LI(1) & TXTREFE.Text
            LINHA(2) = LI(2) & TXTCLIE.Text
            LINHA(3) = LI(3) & TXTENDR.Text
            LINHA(4) = LI(4) & TXTBCES.Text
            LINHA(5) = LI(5) & ComboBox0.Text
            LINHA(6) = LI(6) & TXTNFUR.Text
            ' The dash lands at column 35 only when TXTDIMA has 10 characters, which is what the
            ' open parser expects.
            LINHA(7) = LI(7) & TXTDIMA.Text & "-" & TXTDTMA.Text
            LINHA(8) = LI(8) & TXTCOT1.Text
            LINHA(9) = LI(9) & TXTENGE.Text

            LINHA(10) = LI(10) & LSet(TXTNAIN.Text, 10)
            LINHA(10) = LINHA(10) & LSet(TXTNAINDH.Text, 20)

            LINHA(11) = LI(11) & LSet(TXTNAFI.Text, 10)
            LINHA(11) = LINHA(11) & LSet(TXTNAFIDH.Text, 20)

            LINHA(12) = LI(12) & TXTDENU.Text
            LINHA(13) = LI(13) & TXTDEST.Text

            LINHA(14) = LI(14) & RSet(TXTELC1.Text, 5) & RSet(TXTELC2.Text, 5) & RSet(TXTELC3.Text, 5)
            LINHA(15) = LI(15) & TXTDATAFS.Text

            LINHA(16) = LI(16) & RSet(TXTHOFS1.Text, 5) & RSet(TXTNAFS1.Text, 5)
            LINHA(17) = LI(17) & RSet(TXTHOFS2.Text, 5) & RSet(TXTNAFS2.Text, 5)
            LINHA(18) = LI(18) & RSet(TXTHOFS3.Text, 5) & RSet(TXTNAFS3.Text, 5)
            LINHA(19) = LI(19) & RSet(TXTHOFS4.Text, 5) & RSet(TXTNAFS4.Text, 5)
            LINHA(20) = LI(20) & TXTCOMEN.Text

            PrintLine(2, LINHA(1))
            PrintLine(2, LINHA(2))
            PrintLine(2, LINHA(3))
            PrintLine(2, LINHA(4))
            PrintLine(2, LINHA(5))
            PrintLine(2, LINHA(6))
            PrintLine(2, LINHA(7))
            PrintLine(2, LINHA(8))
            PrintLine(2, LINHA(9))
            PrintLine(2, LINHA(10))
            PrintLine(2, LINHA(11))
            PrintLine(2, LINHA(12))
            PrintLine(2, LINHA(13))
            PrintLine(2, LINHA(14))
            PrintLine(2, LINHA(15))
            PrintLine(2, LINHA(16))
            PrintLine(2, LINHA(17))
            PrintLine(2, LINHA(18))
            PrintLine(2, LINHA(19))
            PrintLine(2, LINHA(20))

            ' The row count goes on its own line and is read back with Val on open.
            PrintLine(2, NG)

            Dim XPARTE1 As Object, XPARTE2 As Object, XPARTE3 As Object, XPARTE4 As Object, XPARTE5 As Object, XPARTE6 As Object, XPARTE7 As Object
            For I = 1 To NG
                ' Each row is written as field 1, then 3 spaces, then pairs in the form "NN/NN"
                ' with 3 spaces between them. The slashes fall at columns 11, 19 and 27 only when
                ' field 1 is 5 characters and each right half is 2 characters.
                XPARTE1 = GOLPES(I, 1) & "   "
                XPARTE2 = RSet(GOLPES(I, 2), 2) & "/"
                XPARTE3 = GOLPES(I, 3) & "   "
                XPARTE4 = RSet(GOLPES(I, 4), 2) & "/"
                XPARTE5 = GOLPES(I, 5) & "   "
                ' A pair is written only when both halves are present. CMDOK_Click keeps an empty
                ' half as two spaces, so only a row read from a line that ends before column 17
                ' has an empty middle pair, and then its last pair is empty too.
                If GOLPES(I, 4) <> "" And GOLPES(I, 5) <> "" Then
                    XPARTE4 = RSet(GOLPES(I, 4), 2) & "/"
                    XPARTE5 = GOLPES(I, 5) & "   "
                Else
                    XPARTE4 = ""
                    XPARTE5 = ""
                End If
                If GOLPES(I, 6) <> "" And GOLPES(I, 7) <> "" Then
                    XPARTE6 = RSet(GOLPES(I, 6), 2) & "/"
                    XPARTE7 = GOLPES(I, 7)
                Else
                    XPARTE6 = ""
                    XPARTE7 = ""
                End If
                PrintLine(2, XPARTE1 & XPARTE2 & XPARTE3 & XPARTE4 & XPARTE5 & XPARTE6 & XPARTE7)

            Next I

            ' For example, NM = 3 gives "    3[CAMADAS]".
            TXT = RSet(NM, 5) & "[CAMADAS]"
            PrintLine(2, TXT)
            For I = 1 To NM
                ' These widths reproduce the columns 1, 9, 17, 25, 33 and 41 that the open routine
                ' reads, provided fields 1 and 2 are 5 characters and fields 3 to 6 are 6
                ' characters.
                XPARTE1 = MATERIAL(I, 1) & "   "
                XPARTE2 = MATERIAL(I, 2) & "   "
                XPARTE3 = MATERIAL(I, 3) & "  "
                XPARTE4 = MATERIAL(I, 4) & "  "
                XPARTE5 = MATERIAL(I, 5) & "  "
                XPARTE6 = MATERIAL(I, 6)
                XPARTE7 = MATERIAL(I, 7)
                PrintLine(2, XPARTE1 & XPARTE2 & XPARTE3 & XPARTE4 & XPARTE5 & XPARTE6)
                ' The free text of each layer follows its value line. The open routine reads the
                ' two lines back in this same order.
                PrintLine(2, XPARTE7)
            Next I


            FileClose(2)

            MsgBox("ARQUIVO " & XARQTXT & " SALVO COM SUCESSO!")
            ' SUBGRAVAREF is called only when the hole number is exactly "SP-01".
            If TXTNFUR.Text = "SP-01" Then SUBGRAVAREF()
            ' FLAGSALVAR is cleared only after a file has actually been written. CMDDESENHAR_Click
            ' relies on this to detect a cancelled save.
            FLAGSALVAR = False
        Else
            MsgBox("Nenhum arquivo foi escolhido ou o procedimento foi cancelado pelo usuário.", MsgBoxStyle.Information, "Arquivo não definido")
        End If

    End Sub
    ''' <summary>
    ''' Declining the save prompt, or cancelling its file dialog, cancels the drawing and keeps
    ''' the dialog open, unlike CMDSAIR_Click, which closes either way.
    ''' </summary>
    Private Sub CMDDESENHAR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDDESENHAR.Click
        CMDFR1_Click(CMDFR1, New System.EventArgs())
        Bricscad.ApplicationServices.Application.SetSystemVariable("USERS5", ComboBox0.Text)
        ' Nothing below runs unless XFLAGVERIFICA is true after VERIFICADADOS, so a failed check
        ' leaves the form open with no prompt.
        VERIFICADADOS()
        If XFLAGVERIFICA Then
            If FLAGSALVAR Then
                If MsgBox("Deseja SALVAR ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aviso") = MsgBoxResult.Yes Then ' Clicou SIM
                    CMDSALVARDADOS_Click(CMDSALVARDADOS, New System.EventArgs())
                    ' The flag is still set here when the save dialog was cancelled, so the
                    ' drawing is abandoned.
                    If FLAGSALVAR Then Exit Sub
                Else
                    Exit Sub
                End If
            End If
            ' LERARQDAT reads the type back as a single character, so every value set by these
            ' buttons (1, 8, 9) is one digit.
            XTIPO = 1
            GRAVARARQDAT()
            Me.Close()
        End If
    End Sub
    Private Sub CMDVIDEO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDVIDEO.Click
        ' No save prompt is shown here, so unsaved edits are dropped when the form closes.
        XTIPO = 8
        GRAVARARQDAT()
        Me.Close()
    End Sub

    Private Sub CMDSAIR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDSAIR.Click
        If FLAGSALVAR Then
            If MsgBox("Deseja SALVAR ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aviso") = MsgBoxResult.Yes Then CMDSALVARDADOS_Click(CMDSALVARDADOS, New System.EventArgs())
        End If
        ' The form closes whether the save was declined, cancelled or done.
        XTIPO = 9
        GRAVARARQDAT()
        Me.Close()
    End Sub
    Sub LERARQDAT()
        FileOpen(1, XARQDAT, OpenMode.Input)
        XNOME = LineInput(1)

        Dim XLINHA2 As String
        XLINHA2 = LineInput(1)
        ' For example, "1R12-SP-01.txt" gives XTIPO = 1 and XARQTXT = "R12-SP-01.txt". A first
        ' character that is not a digit gives XTIPO = 0.
        XTIPO = Val(Mid(XLINHA2, 1, 1))
        XARQTXT = Mid(XLINHA2, 2)

        FileClose(1)

    End Sub


End Class
