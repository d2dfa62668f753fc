' Supports the survey form: it checks the required header boxes, fills the material list box,
' looks up material codes, and keeps a reference file of report numbers with their client and
' address details. VERIFICADADOS reports its result only through XFLAGVERIFICA. SUBGRAVAREF and
' SUBLERREF both use XARQREF through file number 3, laid out as four-line records: reference,
' client, address, and the Bairro / Cidade / Estado box. SUBGRAVAREF rewrites the file only when a
' record is added or changed, and SUBLERREF copies a stored record back into the form.
Partial Friend Class FormSONDAGEM
    Inherits System.Windows.Forms.Form

    Public WithEvents LBMATERIAL As System.Windows.Forms.ListBox

    '--------------------------------------------
    '---------------
    '---------------
    '---------------------------------------------------------------------------
    '---------------
    Sub GRAVARARQDAT()
        ' XTIPO and XARQTXT go on one line with no separator between them.
        FileOpen(1, XARQDAT, OpenMode.Output)
        ' Output mode truncates XARQDAT, so each call replaces the file rather than appending to
        ' it.
        PrintLine(1, XNOME)
        PrintLine(1, XTIPO & XARQTXT)
        FileClose(1)
    End Sub
    Public Sub VERIFICADADOS()
        ' The flag is cleared first so that every early Exit Sub below leaves it False for the
        ' caller to test.
        XFLAGVERIFICA = False '--------------------------- REFER
        ' Checks run in a fixed order, and only the first empty box gets focus and a message. A
        ' box holding only spaces passes, because the test is against "" alone.
        If Me.TXTCLIE.Text = "" _
        Then Me.TXTCLIE.Focus() : Call MsgBox("*** Informe o Nome do Cliente. ***") : Exit Sub '--------------------------- CLIE
        If Me.TXTREFE.Text = "" _
        Then Me.TXTREFE.Focus() : Call MsgBox("*** Informe o Numero do Relatorio. ***") : Exit Sub '--------------------------- ENDR
        If Me.TXTENDR.Text = "" _
        Then Me.TXTENDR.Focus() : Call MsgBox("*** Informe o Endereço. ***") : Exit Sub '--------------------------- BCES
        If Me.TXTBCES.Text = "" _
        Then Me.TXTBCES.Focus() : Call MsgBox("*** Informe o Bairro / Cidade / Estado. ***") : Exit Sub '--------------------------- NFUR
        If Me.TXTNFUR.Text = "" _
        Then Me.TXTNFUR.Focus() : Call MsgBox("*** Informe o Numero do furo. ***") : Exit Sub '--------------------------- DIMA
        If Me.TXTDIMA.Text = "" _
        Then Me.TXTDIMA.Focus() : Call MsgBox("*** Informe a Data de Inicio. ***") : Exit Sub '--------------------------- COT1
        If Me.TXTCOT1.Text = "" _
        Then Me.TXTCOT1.Focus() : Call MsgBox("*** Informe a Cota do Furo. ***") : Exit Sub '--------------------------- ENGE
        If Me.TXTENGE.Text = "" _
        Then Me.TXTENGE.Focus() : Call MsgBox("*** Informe o revestimento. ***") : Exit Sub '--------------------------- DENU
        If Me.TXTDENU.Text = "" _
        Then Me.TXTDENU.Focus() : Call MsgBox("*** Informe o Numero do Desenho. ***") : Exit Sub '--------------------------- DEST
        If Me.TXTDEST.Text = "" _
        Then Me.TXTDEST.Focus() : Call MsgBox("*** Informe o Nome do Desenhista. ***") : Exit Sub '--------------------------- NAIN
        If Me.TXTNAIN.Text = "" _
        Then Me.TXTNAIN.Focus() : Call MsgBox("*** Informe o Nivel Inicial. ***") : Exit Sub '--------------------------- NAINDH
        If Me.TXTNAINDH.Text = "" _
        Then Me.TXTNAINDH.Focus() : Call MsgBox("*** Informe a Data e Hora do Nivel Inicial. ***") : Exit Sub '--------------------------- NAFI
        If Me.TXTNAFI.Text = "" _
        Then Me.TXTNAFI.Focus() : Call MsgBox("*** Informe o Nivel Final. ***") : Exit Sub '--------------------------- NAFIDH
        If Me.TXTNAFIDH.Text = "" _
        Then Me.TXTNAFIDH.Focus() : Call MsgBox("*** Informe a Data e Hora do Nivel Final. ***") : Exit Sub '---------------------------
        ' Reached only when all fourteen boxes are non-empty.
        XFLAGVERIFICA = True
    End Sub
    Public Sub SUBLBMATERIAL()
        ' Index 0 is unused, and slots 1 to 7 hold the columns of one row.
        Dim TFOR(7) As String
        LBMATERIAL.Items.Clear()
        ' Rows start at 1. When NM is 0, the list stays empty after Clear.
        For I = 1 To NM
            ' The first two columns are not cut or padded, so rows line up only when those values
            ' share one width.
            TFOR(1) = MATERIAL(I, 1)
            TFOR(2) = MATERIAL(I, 2)
            ' Mid cuts the value to 8 characters and LSet pads it with spaces on the right to that
            ' width, so "ABC" becomes "ABC     " and the columns line up.
            TFOR(3) = LSet(Mid(MATERIAL(I, 13), 1, 8), 8)
            TFOR(4) = LSet(Mid(MATERIAL(I, 14), 1, 8), 8)
            TFOR(5) = LSet(Mid(MATERIAL(I, 15), 1, 8), 8)
            TFOR(6) = LSet(Mid(MATERIAL(I, 16), 1, 8), 8)
            TFOR(7) = LSet(Mid(MATERIAL(I, 7), 1, 20), 20)
            Me.LBMATERIAL.Items.Add(TFOR(1) & " " & TFOR(2) & "  " & TFOR(3) & " " & TFOR(4) & " " & TFOR(5) & " " & TFOR(6) & "  " & TFOR(7))
        Next
    End Sub
    Public Function SUBMATERIAL(ByRef MATN) As Object
        Dim I As Short
        ' The loop scans all eleven entries without stopping, so if LMN repeats a value the last
        ' match wins. With no match, the result is "NENHUM".
        SUBMATERIAL = "NENHUM"
        For I = 0 To 10
            If MATN = LMN(I) Then SUBMATERIAL = LMC(I)
        Next
    End Function
    Public Function SUBIMATERIAL(ByRef MATN) As Object
        Dim I As Short
        ' The result of 0 on no match is the same as a match at index 0, so callers cannot tell
        ' the two apart.
        SUBIMATERIAL = 0
        For I = 0 To 10
            If MATN = LMN(I) Then SUBIMATERIAL = I
        Next
    End Function
    Sub SUBGRAVAREF()
        ' The whole file is held here in rows 1 to 9999, and a file with more records raises an
        ' index error.
        Dim MATRC(9999, 4) As String
        '-------------------------------
        Dim FLAGINC As Boolean
        Dim N As Short, NM As Short
        Dim FLAGGRAV As Boolean
        '-------------------------------
        FLAGINC = True : FLAGGRAV = False
        ' Input mode needs XARQREF to exist already.
        FileOpen(3, XARQREF, OpenMode.Input)
        NM = 0
        Do While EOF(3) = False
            NM = NM + 1
            ' Each record is four lines. If the line count is not a multiple of four, LineInput
            ' reads past the end and raises an error.
            MATRC(NM, 1) = LineInput(3)
            MATRC(NM, 2) = LineInput(3)
            MATRC(NM, 3) = LineInput(3)
            MATRC(NM, 4) = LineInput(3)
            '-------------------------------
            If MATRC(NM, 1) = Me.TXTREFE.Text _
            Then FLAGINC = False : If MATRC(NM, 2) <> Me.TXTCLIE.Text _
                                   Or MATRC(NM, 3) <> Me.TXTENDR.Text _
                                   Or MATRC(NM, 4) <> Me.TXTBCES.Text _
                                   Then MATRC(NM, 2) = Me.TXTCLIE.Text _
                               : MATRC(NM, 3) = Me.TXTENDR.Text _
                               : MATRC(NM, 4) = Me.TXTBCES.Text _
                               : FLAGGRAV = True
        Loop
        FileClose(3)
        '-------------------------------
        If FLAGINC Then NM = NM + 1 _
                   : MATRC(NM, 1) = Me.TXTREFE.Text _
                   : MATRC(NM, 2) = Me.TXTCLIE.Text _
                   : MATRC(NM, 3) = Me.TXTENDR.Text _
                   : MATRC(NM, 4) = Me.TXTBCES.Text
        '-------------------------------
        If FLAGINC Or FLAGGRAV Then
            FileOpen(3, XARQREF, OpenMode.Output)
            For N = 1 To NM
                PrintLine(3, MATRC(N, 1))
                PrintLine(3, MATRC(N, 2))
                PrintLine(3, MATRC(N, 3))
                PrintLine(3, MATRC(N, 4))
            Next
            FileClose(3)
        End If
    End Sub
    Sub SUBLERREF()
        Dim XREFE, XCLIE, XENDR, XBCES As String
        '-------------------------------
        FileOpen(3, XARQREF, OpenMode.Input)
        Do While EOF(3) = False
            XREFE = LineInput(3)
            XCLIE = LineInput(3)
            XENDR = LineInput(3)
            XBCES = LineInput(3)
            ' If several records share the reference, the last one's fields stay in the boxes.
            ' With no match, the boxes are left unchanged.
            If XREFE = Me.TXTREFE.Text _
            Then Me.TXTCLIE.Text = XCLIE _
            : Me.TXTENDR.Text = XENDR _
            : Me.TXTBCES.Text = XBCES
        Loop
        FileClose(3)
    End Sub
End Class
