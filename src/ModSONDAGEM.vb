''' <summary>
''' Public fields here are shared by the whole SONDAGEM namespace.
''' </summary>
Module ModSONDAGEM


    '--------------------------------------------------------------------------------------

    'VARIAVEIS DE CONFIGURACAO
    Public XDRV As String 'DRIVRE DIRETORIO RAIZ REFERENCIAS
    Public XDRVT As String 'DRIVRE DIRETORIO RAIZ REFERENCIAS COMPLET.
    '--------------------------------------------------------------------------------------
End Module
