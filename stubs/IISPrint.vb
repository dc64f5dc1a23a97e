' Stand-in for the host's print contract (Fennoren.Shopaid.Interfaces), which can't be had here:
' the members that the host sets and calls on a print plug-in.
Namespace Fennoren.Shopaid.Interfaces

    Public Interface IISPrint
        Function CreatePrint() As Object
        Property FilePath() As String
        Property Mode() As String
        Property Type() As String
        Property TransactionSeries() As String
        Property StoreCode() As Integer
        Property TerminalNumber() As Integer
        Property TransactionNumber() As Integer
        Property TransactionDate() As Date
    End Interface

End Namespace
