Partial Class FormSONDAGEM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause on these fields receive the controls' events,
    ''' such as button clicks.
    ''' </summary>
    Public WithEvents CMDDESENHAR As System.Windows.Forms.Button
    Public WithEvents CMDSALVARDADOS As System.Windows.Forms.Button
    Public WithEvents CMDABRIRDADOS As System.Windows.Forms.Button
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
End Class
