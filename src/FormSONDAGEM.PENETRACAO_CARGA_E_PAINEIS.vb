' Edits a table of rows held in the shared GOLPES array and shows it in LBGOLPES; each row is a
' numeric key formatted as 00.00 in column 1 plus three pairs of two-character values. Seven text
' boxes hold one row. Selecting a list entry loads that row into them, CMDOK_Click replaces the
' row with the same key or inserts a new one in ascending key order, and CMDDEL_Click removes the
' selected row. Both buttons rebuild the list from GOLPES, keep NG as the row count and ILB as the
' zero-based list index, and set FLAGSALVAR. On load the form reads four host system variables,
' fills the combo boxes, calls LERARQDAT and picks which text boxes to show, while the CMDFR
' buttons switch among three group boxes.
Option Strict Off
Option Explicit On
Imports Bricscad.ApplicationServices

Partial Friend Class FormSONDAGEM
	Inherits System.Windows.Forms.Form

	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents CMDFR1 As System.Windows.Forms.Button
	Public WithEvents CMDFR2 As System.Windows.Forms.Button
	Public WithEvents CMDFR3 As System.Windows.Forms.Button
	Public WithEvents FRMSONDAGEM As System.Windows.Forms.GroupBox
	Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
	Public WithEvents ComboBox2 As System.Windows.Forms.ComboBox
	Public WithEvents ComboBox3 As System.Windows.Forms.ComboBox
	Public WithEvents TXTTEXTO1 As System.Windows.Forms.TextBox
	Public WithEvents TXTTEXTO2 As System.Windows.Forms.TextBox
	Public WithEvents TXTTEXTO3 As System.Windows.Forms.TextBox
	Public WithEvents ComboBox4 As System.Windows.Forms.ComboBox
	Public WithEvents TXTTEXTO As System.Windows.Forms.TextBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	''' <summary>
	''' GOLPES columns 1 to 7 take TXTPROFS, TXTGO1S, TXTCA1S, TXTGO2S, TXTCA2S, TXTGO3S and TXTCA3S
	''' in that order, which is not the declaration order; every handler below keeps this mapping.
	''' </summary>
	Public WithEvents TXTPROFS As System.Windows.Forms.TextBox
	Public WithEvents TXTCA1S As System.Windows.Forms.TextBox
	Public WithEvents TXTGO1S As System.Windows.Forms.TextBox
	Public WithEvents TXTCA2S As System.Windows.Forms.TextBox
	Public WithEvents TXTGO2S As System.Windows.Forms.TextBox
	Public WithEvents TXTCA3S As System.Windows.Forms.TextBox
	Public WithEvents TXTGO3S As System.Windows.Forms.TextBox
	Public WithEvents LBGOLPES As System.Windows.Forms.ListBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox

	Private Sub CMDOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDOK.Click

		' FLAGINS starts True and is cleared when the key already exists or is empty, so only a
		' new non-empty key reaches the insert branch.
		FLAGINS = True
		If NG > 0 Then
			For I = 1 To NG
				' Keys match as exact strings, which relies on TXTPROFS_LostFocus having put the
				' text into the same 00.00 form stored in column 1; the loop does not stop on a
				' match.
				If TXTPROFS.Text = GOLPES(I, 1) Then
					FLAGINS = False
					GOLPES(I, 1) = TXTPROFS.Text
					' RSet right-aligns in two characters, so "5" becomes " 5" and the list columns
					' stay lined up.
					GOLPES(I, 2) = RSet(TXTGO1S.Text, 2)
					GOLPES(I, 3) = RSet(TXTCA1S.Text, 2)
					GOLPES(I, 4) = RSet(TXTGO2S.Text, 2)
					GOLPES(I, 5) = RSet(TXTCA2S.Text, 2)
					GOLPES(I, 6) = RSet(TXTGO3S.Text, 2)
					GOLPES(I, 7) = RSet(TXTCA3S.Text, 2)
					' Arrays are 1-based and the list is 0-based, hence I - 1.
					ILB = I - 1
				End If
			Next I
		End If
		If TXTPROFS.Text = "" Then
			FLAGINS = False
		End If
		If FLAGINS Then
			' Builds the new table in GOLPESV: rows with a smaller key by Val, then the new row,
			' then the rest. Example: with keys 01.00 and 03.00, NG = 2 and new key 02.00, one row
			' is copied, the new row goes to K = 2, ILB becomes 1 and 03.00 is copied to K = 3.
			I = 1
			K = 1
			Do While Val(TXTPROFS.Text) > Val(GOLPES(I, 1)) And I <= NG
				For J = 1 To 7
					GOLPESV(K, J) = GOLPES(I, J)
				Next J
				I = I + 1
				K = K + 1
			Loop 
			ILB = K - 1
			GOLPESV(K, 1) = TXTPROFS.Text
			GOLPESV(K, 2) = RSet(TXTGO1S.Text, 2)
			GOLPESV(K, 3) = RSet(TXTCA1S.Text, 2)
			GOLPESV(K, 4) = RSet(TXTGO2S.Text, 2)
			GOLPESV(K, 5) = RSet(TXTCA2S.Text, 2)
			GOLPESV(K, 6) = RSet(TXTGO3S.Text, 2)
			GOLPESV(K, 7) = RSet(TXTCA3S.Text, 2)
			K = K + 1
			Do While I <= NG
				For J = 1 To 7
					GOLPESV(K, J) = GOLPES(I, J)
				Next J
				I = I + 1
				K = K + 1
			Loop 
			
			' NG grows only after GOLPESV is complete, and then all NG rows are copied back so
			' GOLPES stays sorted.
			NG = NG + 1

			For I = 1 To NG
				For J = 1 To 7
					GOLPES(I, J) = GOLPESV(I, J)
				Next J
			Next I
		End If
		LBGOLPES.Items.Clear()
		For I = 1 To NG
			LBGOLPES.Items.Add(GOLPES(I, 1) & "    " & GOLPES(I, 2) & "    " & GOLPES(I, 3) & "       " & GOLPES(I, 4) & "    " & GOLPES(I, 5) & "        " & GOLPES(I, 6) & "    " & GOLPES(I, 7))
		Next I
		' Setting SelectedIndex fires LBGOLPES_SelectedIndexChanged, which loads the row into the
		' text boxes, so the boxes are cleared after it to leave them empty for the next entry.
		LBGOLPES.SelectedIndex = ILB
		TXTPROFS.Focus()
		TXTPROFS.Text = ""
		TXTGO1S.Text = ""
		TXTCA1S.Text = ""
		TXTGO2S.Text = ""
		TXTCA2S.Text = ""
		TXTGO3S.Text = ""
		TXTCA3S.Text = ""
		' FLAGSALVAR marks the table as changed; SONDAGEM_Load resets it to False.
		FLAGSALVAR = True
	End Sub

	Private Sub CMDDEL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDDEL.Click
		' With nothing selected the table is left as it is, but the list and boxes are still
		' refreshed.
		If LBGOLPES.SelectedIndex > -1 Then
			K = 1
			For I = 1 To NG
				' Copies every row except the one at list index ILB into GOLPESV, closing the gap.
				If ILB <> I - 1 Then
					For J = 1 To 7
						GOLPESV(K, J) = GOLPES(I, J)
					Next J
					K = K + 1
				End If
			Next I
			NG = NG - 1
			' If the removed row was the last one, the selection moves back one: NG = 3 and ILB =
			' 2 give NG = 2 and ILB = 1. Deleting the only row leaves ILB = -1 and no selection.
			If ILB = NG Then
				ILB = ILB - 1
			End If
			For I = 1 To NG
				For J = 1 To 7
					GOLPES(I, J) = GOLPESV(I, J)
				Next J
			Next I
		End If
		LBGOLPES.Items.Clear()
		For I = 1 To NG
			LBGOLPES.Items.Add(GOLPES(I, 1) & "    " & GOLPES(I, 2) & "    " & GOLPES(I, 3) & "       " & GOLPES(I, 4) & "    " & GOLPES(I, 5) & "        " & GOLPES(I, 6) & "    " & GOLPES(I, 7))
		Next I
		LBGOLPES.SelectedIndex = ILB
		TXTPROFS.Focus()
		TXTPROFS.Text = ""
		TXTGO1S.Text = ""
		TXTCA1S.Text = ""
		TXTGO2S.Text = ""
		TXTCA2S.Text = ""
		TXTGO3S.Text = ""
		TXTCA3S.Text = ""
		FLAGSALVAR = True
	End Sub

	Private Sub TXTPROFS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTPROFS.LostFocus
		If Not TXTPROFS.Text = "" Then
			' Val reads the typed number and Format pads it, so 3.5 becomes 03.50, or 03,50 where
			' the culture uses a comma. The loop then turns a comma into a period so Val can read
			' it back later. Only the first five characters are kept, which covers keys up to
			' 99.99.
			TXTPROFS.Text = Format(Val(TXTPROFS.Text), "00.00")
			TXT = ""
			For I = 1 To 5
				If Mid(TXTPROFS.Text, I, 1) = "," Then
					TXT = TXT + "."
				Else
					TXT = TXT + Mid(TXTPROFS.Text, I, 1)
				End If
			Next I
			TXTPROFS.Text = TXT
		End If
	End Sub
	''' <summary>
	''' A blank box becomes two spaces, and LSet pads or cuts the text to two characters, so 5
	''' becomes "5 ". The RSet in CMDOK_Click then gets a two-character string and leaves it
	''' unchanged. Only this GO box is upper-cased.
	''' </summary>
	Private Sub TXTGO1S_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTGO1S.LostFocus
		If TXTGO1S.Text = "" Then
			TXTGO1S.Text = "  "
		End If
		TXTGO1S.Text = StrConv(TXTGO1S.Text, VbStrConv.Uppercase)
		TXTGO1S.Text = LSet(TXTGO1S.Text, 2)
		' A filled GO value with an empty CA gets the default 15; the GO2 and GO3 handlers do the
		' same for their pairs.
		If Not Trim(TXTGO1S.Text) = "" And Trim(TXTCA1S.Text) = "" Then
			TXTCA1S.Text = "15"
		End If
	End Sub
	Private Sub TXTGO2S_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTGO2S.LostFocus
		If TXTGO2S.Text = "" Then
			TXTGO2S.Text = "  "
		End If
		TXTGO2S.Text = LSet(TXTGO2S.Text, 2)
		If Not Trim(TXTGO2S.Text) = "" And Trim(TXTCA2S.Text) = "" Then
			TXTCA2S.Text = "15"
		End If
	End Sub
	Private Sub TXTGO3S_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTGO3S.LostFocus
		If TXTGO3S.Text = "" Then
			TXTGO3S.Text = "  "
		End If
		TXTGO3S.Text = LSet(TXTGO3S.Text, 2)
		If Not Trim(TXTGO3S.Text) = "" And Trim(TXTCA3S.Text) = "" Then
			TXTCA3S.Text = "15"
		End If
	End Sub
	''' <summary>
	''' CA boxes get only the two-character padding, with no default on exit.
	''' </summary>
	Private Sub TXTCA1S_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCA1S.LostFocus
		If TXTCA1S.Text = "" Then
			TXTCA1S.Text = "  "
		End If
		TXTCA1S.Text = LSet(TXTCA1S.Text, 2)
	End Sub
	Private Sub TXTCA2S_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCA2S.LostFocus
		If TXTCA2S.Text = "" Then
			TXTCA2S.Text = "  "
		End If
		TXTCA2S.Text = LSet(TXTCA2S.Text, 2)
	End Sub
	Private Sub TXTCA3S_Exit(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCA3S.LostFocus
		If TXTCA3S.Text = "" Then
			TXTCA3S.Text = "  "
		End If
		TXTCA3S.Text = LSet(TXTCA3S.Text, 2)
	End Sub

	''' <summary>
	''' Enter moves focus to the next control in tab order, which also fires the LostFocus
	''' formatting of the box being left; the other KeyPress handlers do the same.
	''' </summary>
	Private Sub TXTPROFS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTPROFS.KeyPress
		If e.KeyChar = ControlChars.Cr Then
			ProcessTabKey(True)
		End If
	End Sub
	Private Sub TXTGO1S_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTGO1S.KeyPress
		If e.KeyChar = ControlChars.Cr Then
			ProcessTabKey(True)
		End If
	End Sub
	''' <summary>
	''' Entering a blank CA box fills in 15 and selects all its text, so typing replaces it.
	''' </summary>
	Private Sub TXTCA1S_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCA1S.Enter
		If TXTCA1S.Text = "" Then
			TXTCA1S.Text = "15"
		End If
		TXTCA1S.SelectAll()
	End Sub
	Private Sub TXTCA1S_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTCA1S.KeyPress
		If e.KeyChar = ControlChars.Cr Then
			ProcessTabKey(True)
		End If
	End Sub
	Private Sub TXTGO2S_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTGO2S.KeyPress
		If e.KeyChar = ControlChars.Cr Then
			ProcessTabKey(True)
		End If
	End Sub
	Private Sub TXTCA2S_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCA2S.Enter
		If TXTCA2S.Text = "" Then
			TXTCA2S.Text = "15"
		End If
		TXTCA2S.SelectAll()
	End Sub
	Private Sub TXTCA2S_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTCA2S.KeyPress
		If e.KeyChar = ControlChars.Cr Then
			ProcessTabKey(True)
		End If
	End Sub
	Private Sub TXTGO3S_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTGO3S.KeyPress
		If e.KeyChar = ControlChars.Cr Then
			ProcessTabKey(True)
		End If
	End Sub
	Private Sub TXTCA3S_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCA3S.Enter
		If TXTCA3S.Text = "" Then
			TXTCA3S.Text = "15"
		End If
		TXTCA3S.SelectAll()
	End Sub
	Private Sub TXTCA3S_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTCA3S.KeyPress
		If e.KeyChar = ControlChars.Cr Then
			ProcessTabKey(True)
		End If
	End Sub
	''' <summary>
	''' Maps the 0-based list index to GOLPES row ILB + 1 and loads it into the boxes. Leaving the
	''' key text unchanged lets CMDOK_Click replace this row instead of inserting a new one.
	''' </summary>
	Private Sub LBGOLPES_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LBGOLPES.SelectedIndexChanged
		
		ILB = LBGOLPES.SelectedIndex
		I = ILB + 1
		TXTPROFS.Text = GOLPES(I, 1)
		TXTGO1S.Text = GOLPES(I, 2)
		TXTCA1S.Text = GOLPES(I, 3)
		TXTGO2S.Text = GOLPES(I, 4)
		TXTCA2S.Text = GOLPES(I, 5)
		TXTGO3S.Text = GOLPES(I, 6)
		TXTCA3S.Text = GOLPES(I, 7)
	End Sub
	
	Private Sub SONDAGEM_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' USERS1 to USERS4 are user string system variables of the host CAD application, read
		' before anything else.
		XDRV = CStr(Application.GetSystemVariable("USERS1"))
		XARQREF = CStr(Application.GetSystemVariable("USERS2"))
		XDRVT = CStr(Application.GetSystemVariable("USERS3"))
		XARQDAT = CStr(Application.GetSystemVariable("USERS4"))
		
		Frame1.Visible = True
		Frame2.Visible = False
		Frame3.Visible = False
		CMDFR1.Enabled = False
		CMDFR2.Enabled = True
		CMDFR3.Enabled = True
		' The table starts empty, with NG = 0 rows and ILB = -1 for no selection; NM and ILBM are
		' reset in the same way.
		NG = 0
		ILB = -1
		NM = 0
		ILBM = -1
		
		' LMC and LMN run in parallel over indexes 0 to 10. LMC fills the four combo boxes, and
		' every LMN entry is at most six characters.
		LMC(0) = "NENHUM"
		LMN(0) = "NENHUM"
		LMC(1) = "ATERRO"
		LMN(1) = "ATERRO"
		LMC(2) = "ARGILA"
		LMN(2) = "ARGILA"
		LMC(3) = "AREIA1"
		LMN(3) = "AREIA1"
		LMC(4) = "AREIA2"
		LMN(4) = "AREIA2"
		LMC(5) = "SILTE"
		LMN(5) = "SILTE1"
		LMC(6) = "ORGANICO"
		LMN(6) = "ORGANI"
		LMC(7) = "CONCRETO"
		LMN(7) = "CONCRE"
		LMC(8) = "RESIDUAL"
		LMN(8) = "RESIDU"
		LMC(9) = "FRAGMENTOS"
		LMN(9) = "FRAGME"
		LMC(10) = "PEDREGULHOS"
		LMN(10) = "PEDREG"
		ComboBox1.Items.AddRange(LMC)
		ComboBox2.Items.AddRange(LMC)
		ComboBox3.Items.AddRange(LMC)
		ComboBox4.Items.AddRange(LMC)
		' ComboBox0 is bound to TIPOREL and starts on its first item.
		ComboBox0.DataSource = TIPOREL
		ComboBox0.SelectedIndex = 0

		Call LERARQDAT()
		
		' XARQTXT is read only after LERARQDAT has run.
		FRMSONDAGEM.Text = XARQTXT

		Me.Text = XNOME + " * BOLETIM DE SONDAGEM"
		' Only when XNOME equals the tested name is FLAGGEO set and are the three boxes TXTTEXTO1
		' to TXTTEXTO3 shown in place of TXTTEXTO; otherwise the reverse holds.
		If XNOME = "BELSANEX" Then
			FLAGGEO = True
			TXTTEXTO.Visible = False
			TXTTEXTO.Enabled = False

			TXTTEXTO1.Visible = True
			TXTTEXTO1.Enabled = True
			TXTTEXTO2.Visible = True
			TXTTEXTO2.Enabled = True
			TXTTEXTO3.Visible = True
			TXTTEXTO3.Enabled = True
		Else
			FLAGGEO = False
			TXTTEXTO.Visible = True
			TXTTEXTO.Enabled = True

			TXTTEXTO1.Visible = False
			TXTTEXTO1.Enabled = False
			TXTTEXTO2.Visible = False
			TXTTEXTO2.Enabled = False
			TXTTEXTO3.Visible = False
			TXTTEXTO3.Enabled = False
		End If
		FLAGSALVAR = False

	End Sub

	''' <summary>
	''' Each CMDFR handler shows exactly one group box and disables only its own button, the same
	''' state SONDAGEM_Load sets for Frame1.
	''' </summary>
	Private Sub CMDFR1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDFR1.Click
		Frame1.Visible = True
		Frame2.Visible = False
		Frame3.Visible = False
		CMDFR1.Enabled = False
		CMDFR2.Enabled = True
		CMDFR3.Enabled = True
	End Sub
	Private Sub CMDFR2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDFR2.Click
		Frame1.Visible = False
		Frame2.Visible = True
		Frame3.Visible = False
		CMDFR1.Enabled = True
		CMDFR2.Enabled = False
		CMDFR3.Enabled = True
	End Sub
	Private Sub CMDFR3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDFR3.Click
		Frame1.Visible = False
		Frame2.Visible = False
		Frame3.Visible = True
		CMDFR1.Enabled = True
		CMDFR2.Enabled = True
		CMDFR3.Enabled = False
	End Sub

End Class
