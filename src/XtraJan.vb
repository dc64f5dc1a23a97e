''' <summary>
''' The internal-sales invoice report. Made as the report designer makes one: CreatePrint in QuaviVo
''' fills the labels' texts and binds the table cells to the invoice's lines.
''' </summary>
Partial Public Class XtraJan
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' InitializeComponent creates the 21 labels and 10 table cells and gives each a Name equal to
    ''' its field's name. It adds them to Controls in one fixed order. The example prints each
    ''' control as "Name: Text" in that order, and its bound lines list the cells in that order too,
    ''' so reordering AddRange changes the output the tests match.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblTop = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblStoreName = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblfor = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblAddress = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblPhone = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblcsttin = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblCustomerName = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblCustomerAddress = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblCustomerPhone = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblinvNo = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblinvDate = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblTostorecst = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbltotamt = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblTotalGross1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblNetamt1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblinvoiceamount = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbltxtamount = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblterms = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbleachtext2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbleachtaxamt1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblfootermsg = New DevExpress.XtraReports.UI.XRLabel()
        Me.cellsno = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellqty = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellproductname = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellbatch = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellmfgdt = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellexpiry = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellvat = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellrate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellamount = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellpack = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblTop.Name = "lblTop"
        Me.lblStoreName.Name = "lblStoreName"
        Me.lblfor.Name = "lblfor"
        Me.lblAddress.Name = "lblAddress"
        Me.lblPhone.Name = "lblPhone"
        Me.lblcsttin.Name = "lblcsttin"
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerAddress.Name = "lblCustomerAddress"
        Me.lblCustomerPhone.Name = "lblCustomerPhone"
        Me.lblinvNo.Name = "lblinvNo"
        Me.lblinvDate.Name = "lblinvDate"
        Me.lblTostorecst.Name = "lblTostorecst"
        Me.lbltotamt.Name = "lbltotamt"
        Me.lblTotalGross1.Name = "lblTotalGross1"
        Me.lblNetamt1.Name = "lblNetamt1"
        Me.lblinvoiceamount.Name = "lblinvoiceamount"
        Me.lbltxtamount.Name = "lbltxtamount"
        Me.lblterms.Name = "lblterms"
        Me.lbleachtext2.Name = "lbleachtext2"
        Me.lbleachtaxamt1.Name = "lbleachtaxamt1"
        Me.lblfootermsg.Name = "lblfootermsg"
        Me.cellsno.Name = "cellsno"
        Me.cellqty.Name = "cellqty"
        Me.cellproductname.Name = "cellproductname"
        Me.cellbatch.Name = "cellbatch"
        Me.cellmfgdt.Name = "cellmfgdt"
        Me.cellexpiry.Name = "cellexpiry"
        Me.cellvat.Name = "cellvat"
        Me.cellrate.Name = "cellrate"
        Me.cellamount.Name = "cellamount"
        Me.cellpack.Name = "cellpack"
        Me.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblTop, Me.lblStoreName, Me.lblfor, Me.lblAddress, Me.lblPhone,
            Me.lblcsttin, Me.lblCustomerName, Me.lblCustomerAddress, Me.lblCustomerPhone, Me.lblinvNo,
            Me.lblinvDate, Me.lblTostorecst, Me.lbltotamt, Me.lblTotalGross1, Me.lblNetamt1,
            Me.lblinvoiceamount, Me.lbltxtamount, Me.lblterms, Me.lbleachtext2, Me.lbleachtaxamt1,
            Me.lblfootermsg, Me.cellsno, Me.cellqty, Me.cellproductname, Me.cellbatch,
            Me.cellmfgdt, Me.cellexpiry, Me.cellvat, Me.cellrate, Me.cellamount,
            Me.cellpack})
    End Sub

    ''' <summary>
    ''' Labels start with the empty Text that XRControl gives until their text is set; being Friend,
    ''' they can be set from elsewhere in the same assembly.
    ''' </summary>
    Friend WithEvents lblTop As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblStoreName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblfor As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblAddress As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPhone As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblcsttin As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblCustomerName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblCustomerAddress As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblCustomerPhone As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblinvNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblinvDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTostorecst As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbltotamt As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTotalGross1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblNetamt1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblinvoiceamount As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbltxtamount As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblterms As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbleachtext2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbleachtaxamt1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblfootermsg As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' Cells are read through their DataBindings, not their Text. The example takes the part of a
    ''' binding's DataMember after its first dot as the column, so "Lines.qty" reads column "qty". A
    ''' member with no dot is used whole, since IndexOf gives -1.
    ''' </summary>
    Friend WithEvents cellsno As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellqty As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellproductname As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellbatch As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellmfgdt As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellexpiry As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellvat As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellrate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellamount As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellpack As DevExpress.XtraReports.UI.XRTableCell
End Class
