<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FormSONDAGEM
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' ToolTip1 is declared without WithEvents, so no Handles clause can bind to its events. The
    ''' WithEvents fields below have their handlers rewired automatically whenever the field is
    ''' reassigned.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' The class is Friend, so these Public control fields, like the Friend ones further down, are
    ''' reachable only from inside the same assembly. None has an initializer, so each is Nothing
    ''' until something assigns it.
    ''' </summary>
    Public WithEvents TXTCLIE As TextBox
    Public WithEvents TXTREFE As TextBox
    Public WithEvents TXTENDR As TextBox
    Public WithEvents TXTNFUR As TextBox
    Public WithEvents TXTDIMA As TextBox
    Public WithEvents TXTCOT1 As TextBox
    Public WithEvents TXTENGE As TextBox
    Public WithEvents TXTDENU As TextBox
    Public WithEvents TXTDEST As TextBox
    Public WithEvents TXTBCES As TextBox
    Public WithEvents TXTNAIN As TextBox
    Public WithEvents TXTNAFI As TextBox
    Public WithEvents TXTNAINDH As TextBox
    Public WithEvents TXTNAFIDH As TextBox
    Public WithEvents TXTELC1 As TextBox
    Public WithEvents TXTELC2 As TextBox
    Public WithEvents TXTELC3 As TextBox
    Public WithEvents Label33 As Label
    Public WithEvents Label54 As Label
    Public WithEvents Label62 As Label
    Public WithEvents Label63 As Label
    Public WithEvents Frame6 As GroupBox
    Public WithEvents TXTHOFS1 As TextBox
    Public WithEvents TXTHOFS2 As TextBox
    Public WithEvents TXTNAFS2 As TextBox
    Public WithEvents TXTNAFS1 As TextBox
    Public WithEvents TXTNAFS3 As TextBox
    Friend WithEvents TXTHOFS3 As TextBox
    Friend WithEvents TXTNAFS4 As TextBox
    Friend WithEvents TXTHOFS4 As TextBox
    Friend WithEvents TXTDATAFS As TextBox
    Friend WithEvents Label55 As Label
    Friend WithEvents Label56 As Label
    Friend WithEvents Label57 As Label
    Friend WithEvents Label58 As Label
    Friend WithEvents Label59 As Label
    Friend WithEvents Label60 As Label
    Friend WithEvents Label61 As Label
    Friend WithEvents Frame7 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents Label49 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents TXTPROF1S As TextBox
    Friend WithEvents TXTPROF2S As TextBox
    Friend WithEvents CMDDELM As Button
    Friend WithEvents CMDOKM As Button
    Friend WithEvents TXTCOMEN As TextBox
    Friend WithEvents Label34 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents Label64 As Label
    Friend WithEvents CMDOK As Button
    Friend WithEvents CMDDEL As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents CMDSAIR As Button
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents SaveFileDialog1 As SaveFileDialog

    ''' <summary>
    ''' In VB.NET a trailing As clause applies to every name in the list, so I, J, K and NG are all
    ''' Short, as are the six names on the next line. Short holds only -32768 through 32767.
    ''' </summary>
    Dim I, J, K, NG As Short, NM As Short
    Dim ILB, ILBM, ILM1, ILM2, ILM3, ILM4 As Short
    Dim TB As String
    ''' <summary>
    ''' PI has no initializer, so it reads 0.0 until it is assigned.
    ''' </summary>
    Dim PI As Double
    Dim TXT As String
    ''' <summary>
    ''' Bounds 0 To 20 give 21 slots per array, index 0 included.
    ''' </summary>
    Dim LI(0 To 20) As String
    Dim LINHA(0 To 20) As String
    Dim XARQDAT, XARQTXT, XARQREF, XNOME As String
    Dim XTIPO As Short
    Dim FLAGGEO, FLAGSALVAR As Boolean
    Dim XFLAGVERIFICA, FLAGINS As Boolean
    Dim GOLPESX As String
    ''' <summary>
    ''' These are two 100-by-8 string grids, with rows 0 to 99 and columns 0 to 7. Their entries
    ''' start as Nothing, not as empty strings.
    ''' </summary>
    Dim GOLPES(0 To 99, 0 To 7) As String
    Dim GOLPESV(0 To 99, 0 To 7) As String
    Dim MATERIALX As String
    ''' <summary>
    ''' These have the same 100 rows as the grids above but 17 columns, 0 through 16.
    ''' </summary>
    Dim MATERIAL(0 To 99, 0 To 16) As String
    Dim MATERIALV(0 To 99, 0 To 16) As String
    Dim TXTHT1, TXTHT2, TXTHT3, TXTHT4 As String
    Dim LMC(0 To 10) As String
    Dim LMN(0 To 10) As String
    Dim LMP(0 To 10) As String
    ''' <summary>
    ''' Both arrays are Double, with 11 elements each, every one starting at 0.0.
    ''' </summary>
    Dim LME(0 To 10), LMA(0 To 10) As Double
    ''' <summary>
    ''' The array has two entries, so the only valid indexes are 0 and 1.
    ''' </summary>
    Dim TIPOREL() As String = {"MODELO-1", "MODELO-2"}

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this constructor, whose only work is the
    ''' InitializeComponent call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is False when the call comes from finalization. The components container is
        ' disposed only on the explicit path and only if it exists, which avoids a null reference.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs on both paths, so the form's own resources are released even when
        ' components is Nothing.
        MyBase.Dispose(Disposing)
    End Sub
End Class
