''' <summary>
''' Holds lResult, the shared status that frmPrincipal stores from AbreEmpresa and CierraEmpresa.
''' </summary>
Module SDK
    Public lResult As Integer
End Module
