' Prints the sample bills of examples/sample.sql through QuaviVo as the example runs it: in a process
' of its own, since Mono reads a web request's settings from the entry program's config file.
Public Class InvoiceTests

    ''' <summary>
    ''' Runs Example.exe from the test's own folder under mono, with its arguments joined by single
    ''' spaces, and returns what it wrote to standard output. errors receives standard error, with
    ''' "exit N" added when the exit code is not zero.
    ''' </summary>
    Private Shared Function RunExample(ByRef errors As String, ByVal ParamArray args() As String) As String
        Dim start As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Example.exe") & """ " & String.Join(" ", args)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using example As Process = Process.Start(start)
            Dim output As String = example.StandardOutput.ReadToEnd()
            errors = example.StandardError.ReadToEnd()
            ' Both streams have been read to their end before the wait, which makes ExitCode
            ' readable.
            example.WaitForExit()
            If example.ExitCode <> 0 Then errors &= "exit " & example.ExitCode
            Return output
        End Using
    End Function

    ''' <summary>
    ''' Fails the test on any error text or a nonzero exit, since either leaves errors non-empty.
    ''' </summary>
    Private Shared Function Print(ByVal ParamArray args() As String) As String
        Dim errors As String = ""
        Dim output As String = RunExample(errors, args)
        Assert.Equal("", errors)
        Return output
    End Function

    ' The sample bill, from store 101 to store 102, as the start command prints it with no arguments.
    Private Shared ReadOnly SampleInvoice As New Lazy(Of String)(Function() Print())

    <Fact>
    Public Sub PrintsTheInvoiceOfABillBetweenTwoStores()
        Dim invoice As String = SampleInvoice.Value

        For Each line As String In {
            "lblTop: Internal Sales",
            "lblStoreName: GREEN LEAF",
            "lblfor: For Green Leaf",
            "lblAddress: 12 Market Road | Near Clock Tower,Kochi-682001",
            "lblPhone: Phone : 0484-2345678,9847012345 | Email : central@greenleaf.example",
            "lblcsttin: TIN      : 32070123456 | D.L.No  : DL-20B-1234 | CST No : CST-4455",
            "lblCustomerName: Lakeside Pharmacy",
            "lblCustomerAddress: 4 Lake View | Ground Floor | Alappuzha",
            "lblCustomerPhone: Tel       : 0477-2233445 | Mobile   : 9895011223",
            "lblinvNo: Inv No : 1",
            "lblinvDate: Date :01/12/2026",
            "lblTostorecst: TIN No  : 32070999888 | D.L.No   : DL-21-5678 | ",
            "lbltotamt: 1000",
            "lblNetamt1: 1071.00",
            "lbltxtamount: RUPEES : One Thousand Seventy One Only",
            "lbleachtext2: ADD Tax  @  5.00% ;   :  @  12.00%;   :",
            "lbleachtaxamt1: 35.00;   36.00",
            "cellsno=1 cellqty=10 cellproductname=Paracetamol 500 Tab cellbatch=B2301 cellmfgdt=01/26 cellexpiry=12/28 cellvat=25.00 cellrate=50.00 cellamount=500.00 cellpack=10x10",
            "cellsno=2 cellqty=2 cellproductname=Cough Syrup 100ml cellbatch=CS88 cellmfgdt=06/26 cellexpiry=05/28 cellvat=36.00 cellrate=150.00 cellamount=300.00 cellpack=1x1",
            "cellsno=3 cellqty=4 cellproductname=Vitamin C 500 Tab cellbatch=VC12 cellmfgdt=03/26 cellexpiry=02/27 cellvat=10.00 cellrate=50.00 cellamount=200.00 cellpack=1x15"}
            ' Each expected line is matched together with its LF end, so "lbltotamt: 1000" can't
            ' pass on a longer text such as "lbltotamt: 10000". The example turns line breaks
            ' inside a text into " | ", keeping each control on one line.
            Assert.Contains(line & vbLf, invoice)
        Next
    End Sub

    <Fact>
    Public Sub PrintsTheStoresOwnFooterElseTheGenericOne()
        Assert.Contains("lblfootermsg: Transfers are checked at the receiving store." & vbLf, SampleInvoice.Value)
        ' Store 102's bill of the same date and series prints the generic footer, where store
        ' 101's sample prints its own.
        Assert.Contains("lblfootermsg: Goods once sold will not be taken back." & vbLf, Print("102", "1", "2026-12-01", "IS"))
    End Sub

    <Fact>
    Public Sub PrintsTheTermsFromTheFile()
        Dim terms As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "isprint", "Terms", "Terms.txt"))
        ' The file's LF breaks are turned into " | " here, as the example turns them.
        Assert.Contains("lblterms: " & terms.Replace(vbLf, " | ") & vbLf, SampleInvoice.Value)
    End Sub

    <Fact>
    Public Sub RefusesABillWithoutAReceivingStoreOrABillThatIsNotThere()
        Dim errors As String = ""
        ' A failing run writes nothing to standard output, and its errors must end with the
        ' procedure's name followed by "exit 1". At store 101, 2026-12-02 ends at the store
        ' details; terminal 9 on the sample date ends at the bill's header.
        Assert.Equal("", RunExample(errors, "101", "1", "2026-12-02", "IS"))
        Assert.EndsWith("-ssp_GetStoreDetails4PrintOut" & vbLf & "exit 1", errors)
        Assert.Equal("", RunExample(errors, "101", "9", "2026-12-01", "IS"))
        Assert.EndsWith(" - ssp_BillCopyHeader4Print" & vbLf & "exit 1", errors)
    End Sub

    <Fact>
    Public Sub WritesLakhsAndPaiseInWords()
        ' Traced: 125000.50 splits into 125000 rupees and 50 paise. 125000 gives "One Lakh", its
        ' remainder 25000 gives "Twenty Five Thousand", and then " And Fifty Paise Only" is added.
        Assert.Equal("One Lakh Twenty Five Thousand And Fifty Paise Only", Fennoren.Web.Help.Helper.AmountInWords("125000.50"))
    End Sub

End Class
