' The start: plays the part of the web host that loads the plug-in, and no more. It makes the
' request context that CreatePrint needs, sets the bill's keys from the arguments (store, terminal,
' date, series; none given: the sample bill), and prints the report's controls and bound lines.
Public Module Program

    Private ReadOnly SampleBill() As String = {"101", "1", "2026-12-01", "IS"}

    Public Function Main(ByVal args As String()) As Integer
        Try
            Dim rpt As XtraReport = PrintInvoice(args)
            For Each control As XRControl In rpt.Controls
                Console.WriteLine(control.Name & ": " & control.Text.Replace(vbCrLf, vbLf).Replace(vbLf, " | "))
            Next
            For Each line As String In BoundLines(rpt)
                Console.WriteLine(line)
            Next
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function

    ''' <summary>Calls the plug-in as the host does, inside a request for a page of the example's folder.</summary>
    Private Function PrintInvoice(ByVal args As String()) As XtraReport
        Dim keys() As String = If(args.Length = 0, SampleBill, args)
        AppDomain.CurrentDomain.SetData(".appVPath", "/")
        AppDomain.CurrentDomain.SetData(".appPath", AppDomain.CurrentDomain.BaseDirectory)
        HttpContext.Current = New HttpContext(New PageRequest("Print/Invoice.aspx"))

        Dim print As IISPrint = New QuaviVo()
        print.StoreCode = CInt(keys(0))
        print.TerminalNumber = CInt(keys(1))
        print.TransactionDate = CDate(keys(2))
        print.TransactionSeries = keys(3)
        Return print.CreatePrint()
    End Function

    ''' <summary>Each line of the bound table, read through the cells' bindings as a previewer reads them.</summary>
    Private Function BoundLines(ByVal rpt As XtraReport) As List(Of String)
        Dim lines As New List(Of String)
        Dim table As DataTable = CType(rpt.DataSource, DataSet).Tables(rpt.DataMember)
        For Each row As DataRow In table.Rows
            Dim cells As New List(Of String)
            For Each control As XRControl In rpt.Controls
                For Each binding As XRBinding In control.DataBindings
                    Dim column As String = binding.DataMember.Substring(binding.DataMember.IndexOf("."c) + 1)
                    cells.Add(control.Name & "=" & If(table.Columns.Contains(column), row(column).ToString(), ""))
                Next
            Next
            lines.Add(String.Join(" ", cells))
        Next
        Return lines
    End Function

    ''' <summary>A request for a page, so that Server.MapPath maps relative to it.</summary>
    Private Class PageRequest
        Inherits Hosting.SimpleWorkerRequest
        Private ReadOnly Page As String

        Public Sub New(ByVal page As String)
            MyBase.New(page, "", IO.TextWriter.Null)
            Me.Page = "/" & page
        End Sub

        Public Overrides Function GetFilePath() As String
            Return Page
        End Function
    End Class

End Module
