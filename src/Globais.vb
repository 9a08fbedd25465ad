' Report settings that Sydetor_Ticket fills and ShowReport reads.
Module Globais
    Public cryDestino As String
    Public cryRelatorio As String
    Public cryPrinterName As String
    Public crySelecao As String
    Public cryCopias As Integer
End Module

' The 20 formula slots (0 to 19) that ShowReport matches by name.
Module Formulas
    Public Nome(19) As String
    Public Descricao(19) As String
End Module
