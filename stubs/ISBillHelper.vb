' Working replacement for the host's internal-sales bill helper (Fennoren.Web.Util4ISPrint): the
' bill's header and lines as XML text, from the procedures of stubs/schema.sql.
Namespace Fennoren.Web.Util4ISPrint

    Public Class ISBillHelper

        ''' <summary>The header of the bill that ParamTable's BDate, BSeries, BNumber and SCode name.</summary>
        Public Shared Function GetBillCopyHeader4Print(ByVal Con As DbConnection, ByVal ParamTable As Hashtable) As String
            Return Util4BillPrint.BillPrintHelper.RunProcedure(Con, "ssp_BillCopyHeader4Print",
                ParamTable("BDate"), ParamTable("BSeries"), ParamTable("BNumber"), ParamTable("SCode"))
        End Function

        ''' <summary>The lines of the same bill, amounts and quantities formatted by the two to_char patterns.</summary>
        Public Shared Function GetBillCopyDetail4Print(ByVal Con As DbConnection, ByVal ParamTable As Hashtable,
                                                       ByVal amountFormat As String, ByVal quantityFormat As String) As String
            Return Util4BillPrint.BillPrintHelper.RunProcedure(Con, "ssp_BillCopyDetail4Print",
                ParamTable("BDate"), ParamTable("BSeries"), ParamTable("BNumber"), ParamTable("SCode"), amountFormat, quantityFormat)
        End Function

    End Class

End Namespace
