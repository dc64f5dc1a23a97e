' Working replacement for the host's helper class (Fennoren.Web.Help): the host's database is
' SQL Server, which can't be had here, so connections go to PostgreSQL through Npgsql.
Namespace Fennoren.Web.Help

    Public Class Helper

        ''' <summary>A new, closed connection from the host config's "Shopaid" connection string.</summary>
        Public Shared Function GetConnection() As DbConnection
            Return New Npgsql.NpgsqlConnection(ConfigurationManager.ConnectionStrings("Shopaid").ConnectionString)
        End Function

        ''' <summary>
        ''' The to_char pattern for a number with that many decimals and no group separators:
        ''' "2" gives "FM999999999990.00", "0" (or nothing) gives "FM999999999990".
        ''' </summary>
        Public Shared Function GetPrecision4FormatFnc(ByVal precision As String) As String
            Dim decimals As Integer = CInt(Val(precision))
            If decimals <= 0 Then Return "FM999999999990"
            Return "FM999999999990." & New String("0"c, decimals)
        End Function

        ''' <summary>
        ''' An amount such as "125000.50" in words with Indian grouping:
        ''' "One Lakh Twenty Five Thousand And Fifty Paise Only".
        ''' </summary>
        Public Shared Function AmountInWords(ByVal amount As String) As String
            Dim value As Decimal = Math.Round(CDec(Val(amount)), 2)
            Dim rupees As Long = CLng(Math.Truncate(value))
            Dim paise As Integer = CInt((value - rupees) * 100)
            Dim words As String = If(rupees = 0, "Zero", NumberInWords(rupees))
            If paise <> 0 Then words &= " And " & NumberInWords(paise) & " Paise"
            Return words & " Only"
        End Function

        Private Shared ReadOnly Units() As String = {"", "One", "Two", "Three", "Four", "Five", "Six", "Seven", "Eight", "Nine", "Ten",
            "Eleven", "Twelve", "Thirteen", "Fourteen", "Fifteen", "Sixteen", "Seventeen", "Eighteen", "Nineteen"}
        Private Shared ReadOnly Tens() As String = {"", "", "Twenty", "Thirty", "Forty", "Fifty", "Sixty", "Seventy", "Eighty", "Ninety"}

        Private Shared Function NumberInWords(ByVal number As Long) As String
            If number >= 10000000 Then Return Join(NumberInWords(number \ 10000000) & " Crore", number Mod 10000000)
            If number >= 100000 Then Return Join(NumberInWords(number \ 100000) & " Lakh", number Mod 100000)
            If number >= 1000 Then Return Join(NumberInWords(number \ 1000) & " Thousand", number Mod 1000)
            If number >= 100 Then Return Join(Units(CInt(number \ 100)) & " Hundred", number Mod 100)
            If number >= 20 Then Return Join(Tens(CInt(number \ 10)), number Mod 10)
            Return Units(CInt(number))
        End Function

        Private Shared Function Join(ByVal head As String, ByVal rest As Long) As String
            If rest = 0 Then Return head
            Return head & " " & NumberInWords(rest)
        End Function

    End Class

End Namespace
