' Builds a printable internal sales invoice for one transaction and returns it as an XtraJan
' report object. CreatePrint opens a connection and loads the selling store's details. It then
' loads the bill header and detail XML through the bill helpers and loads the details of the store
' named by the header's CustomerCode. From these it fills the report's labels, binds the line
' items and groups the taxes by description. The IISPrint properties supply the bill keys and must
' be set before CreatePrint runs. The Con and ParamTable fields are shared between CreatePrint and
' the helpers it calls, and FooterMsg adds the footer text last on the same connection.
Imports System
Imports System.Configuration
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Drawing
Imports System.Web
Imports System.Web.HttpContext
Imports System.Web.HttpUtility
Imports Fennoren.Web.Help
Imports Fennoren.Shopaid.Interfaces
Imports Fennoren.Web.Util4BillPrint
Imports Fennoren.Web.Util4ISPrint
Imports System.Xml
Imports System.Xml.XPath
Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports DevExpress.XtraReports
Imports Fennoren.Shopaid
Imports Fennoren.Shopaid.Data4Sql

''' <summary>
''' Callers set StoreCode, TerminalNumber, TransactionDate and TransactionSeries through the
''' properties before calling CreatePrint, because CreatePrint reads these backing fields directly
''' to build every lookup.
''' </summary>
Public Class QuaviVo
    Implements Fennoren.Shopaid.Interfaces.IISPrint

    ''' <summary>
    ''' Backing fields for the IISPrint properties; CreatePrint reads four of them (store code,
    ''' terminal number, transaction date and transaction series) to identify the bill.
    ''' </summary>
    Private Print_StoreCode As Integer
    Private Print_TerminalNumber As Integer
    Private Print_TransactionDate As System.DateTime
    Private Print_TransactionNumber As Integer
    Private Print_TransactionSeries As String
    Private Print_Type As String
    Private Print_FilePath As String
    Private Print_Mode As String
    Private Print_ImagePath As String
    ''' <summary>
    ''' Connection opened by CreatePrint and kept here; the same open connection is passed to both
    ''' bill helpers and to FooterMsg, so all lookups for one print share it.
    ''' </summary>
    Private Con As DbConnection
    ''' <summary>
    ''' Arguments for the bill helpers; CreatePrint builds a new table before each helper call
    ''' because Hashtable.Add throws when a key is already present.
    ''' </summary>
    Private ParamTable As Hashtable

    ''' <summary>
    ''' Returns the footer text from the ISFooterMsg option. If the option is marked store-specific,
    ''' the value stored for this store under option group 11 is used instead. When the store has no
    ''' such row, Option4StoreNotFoundException is caught and the generic value is used. Any other
    ''' failure passes up to the caller.
    ''' </summary>
    Private Function FooterMsg(ByVal StoreCode As String, ByVal Con As DbConnection) As String
        Dim strMsg As String = ""
        Dim objFooterMsg As OptionParameter
        Dim ISFooterMsgOption4Store As Option4Store
        Try

            'Get The Generic Option Details
            objFooterMsg = New OptionParameter("ParameterKey='ISFooterMsg'", Con)

            If objFooterMsg.IsStoreSpecific Then

                Try
                    'Get the Store Specific Value
                    ISFooterMsgOption4Store = New Option4Store("OptionGroupID=11" & " AND " & "ParameterID=" & objFooterMsg.ParameterID & _
                                                                " AND StoreCode=" & StoreCode _
                                                                , Con)
                    strMsg = ISFooterMsgOption4Store.StoreSpecificValue
                Catch ex As Option4StoreNotFoundException
                    strMsg = objFooterMsg.ParameterValue
                End Try
            Else
                strMsg = objFooterMsg.ParameterValue
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return strMsg
    End Function
    ''' <summary>
    ''' Builds and returns the filled report for the bill named by the fields. The steps run in a
    ''' fixed order: connection, seller store details, bill header and detail XML, detail DataSet,
    ''' customer store details, header labels, item bindings, totals, terms, tax groups and footer.
    ''' Any exception from any step is rethrown to the caller, and no partial report is returned.
    ''' </summary>
    Public Function CreatePrint() As Object Implements Fennoren.Shopaid.Interfaces.IISPrint.CreatePrint
        Dim strCustomerAddress1 As String
        Dim strStoreName As String
        Dim strEmail As String
        Dim strCustomerCity As String
        Dim strLandLine As String
        Dim strStorePincode As String
        Dim strMobile As String
        Dim strCustomerAddress3 As String
        Dim InvNo As String
        Dim InvDate As Object
        Dim strStoreBrandName As String
        Dim bssNo As String = ""
        Dim PrintDocument As String = ""
        Dim strCustomerAddress2 As String
        Dim strStoreTin As String
        Dim strStoreCstNo As String
        Dim strStoreDlNo As String
        Dim strDLNo As String
        Dim strtin As String
        Dim strcst As String
        Dim strLandline1 As String
        Dim strMobile1 As String
        Dim strEmail1 As String
        Dim strStorePIncode1 As String
        Dim strStoreBrandName1 As String
        Dim strStoreName1 As String
        Dim objResultIXml As New Xml.XmlDocument
        Dim dblS1 As Double = 0
        ' One-element array because DataTable.PrimaryKey takes an array of columns; it later holds
        ' TaxDesc so tax rows can be found by description.
        Dim pcolumns(0) As DataColumn
        Dim xmlCopyHeader As Xml.XmlDocument
        Dim xmlCopyDetail As Xml.XmlDocument
        Dim drHeaders As Xml.XmlNode
        Dim drTaxes As DataRow
        Dim strAddress As New StringBuilder
        Dim strCustomerAdd As New StringBuilder
        Dim strphone As New StringBuilder
        Dim strCustomerPhone As New StringBuilder
        Dim strCst1 As New StringBuilder
        Dim strLstStoreTIN As New StringBuilder

        Dim sbCopyHeader As String
        Dim sbCopyDetail As String

        Dim fontFooterText As Font

        Dim nBillAmount As Double
        Dim nTotalVAT As Double
        Dim nTotalBeforeVAT As Double

        Dim strTag As String
        Try

            Dim sbstoresBrandDetail As String
            Dim xmlstoreBrandDoc As Xml.XmlDocument
            Dim objstoreBrandNode As Xml.XmlNode

            strTag = "1"
            ' Helper may hand back a connection that is already open, so Open is called only when
            ' it is not, since opening an open connection throws.
            Con = Helper.GetConnection()
            If Con.State <> ConnectionState.Open Then
                Con.Open()
            End If

            strTag = "2"

            ParamTable = New Hashtable

            Dim rpt As New XtraJan

            Dim strStoreDetails As String
            Dim xmlStoreDetails As Xml.XmlDocument
            ' The stored procedure result arrives as a string; a usable result contains a
            ' <StoreDetails> element. Any other text is thrown with the procedure name appended,
            ' so the caller can see which lookup failed.
            strStoreDetails = BillPrintHelper.GetResult4StoredProcedure("ssp_GetStoreDetails4PrintOut", CStr(Print_StoreCode))
            If strStoreDetails.Contains("<StoreDetails>") Then
                xmlStoreDetails = New Xml.XmlDocument
                xmlStoreDetails.LoadXml(strStoreDetails)
            Else
                Throw New ApplicationException(strStoreDetails & "-ssp_GetStoreDetails4PrintOut")
            End If

            ' Read through the StoreCode property, which returns Print_StoreCode; the value is
            ' used at the end for FooterMsg, where it is converted to that method's String
            ' parameter.
            Dim nStoreCode As Integer = StoreCode

            strTag = "18"
            ' This node and objXmlNodeStoreDetail select the same seller Store element.
            ' objstoreBrandNode is later pointed at the customer's store, so all seller labels
            ' must be filled before that reassignment.
            objstoreBrandNode = xmlStoreDetails.SelectSingleNode("//StoreDetails/Store")

            strTag = "3"
            Dim objXmlNodeStoreDetail As Xml.XmlNode
            objXmlNodeStoreDetail = xmlStoreDetails.SelectSingleNode("//StoreDetails/Store")
            ' The amount format comes from the seller store's Precision attribute and the quantity
            ' format from the Precision4Quantity app setting. Both are converted by Helper and
            ' handed to the detail helper.
            Dim amountPrecision4Format As String = Helper.GetPrecision4FormatFnc(objXmlNodeStoreDetail.Attributes("Precision").Value)
            Dim quantityPrecision4Format As String = Helper.GetPrecision4FormatFnc(System.Configuration.ConfigurationManager.AppSettings("Precision4Quantity"))

            strTag = "4"
            'prepare parameter table for retrieval of header info...
            ParamTable.Add("BDate", Print_TransactionDate)
            ParamTable.Add("BSeries", Print_TransactionSeries)
            ParamTable.Add("BNumber", Print_TerminalNumber)
            ParamTable.Add("SCode", Print_StoreCode)

            Dim TSeries As String

            TSeries = Print_TransactionSeries & Print_TerminalNumber

            sbCopyHeader = ISBillHelper.GetBillCopyHeader4Print(Con, ParamTable)

            strTag = "5"
            'prepare parameter table for retrieval of detail info...
            ParamTable = New Hashtable
            ParamTable.Add("BDate", Print_TransactionDate)
            ParamTable.Add("BSeries", Print_TransactionSeries)
            ParamTable.Add("BNumber", Print_TerminalNumber)
            ParamTable.Add("SCode", Print_StoreCode)

            sbCopyDetail = ISBillHelper.GetBillCopyDetail4Print(Con, ParamTable, amountPrecision4Format, quantityPrecision4Format)
            strTag = "6"


            ' Both helper results must contain <BillInfo>; otherwise the returned text is treated
            ' as an error and thrown with the procedure name attached.
            If sbCopyHeader.Contains("<BillInfo>") Then
                xmlCopyHeader = New Xml.XmlDocument
                xmlCopyHeader.LoadXml(sbCopyHeader)
            Else
                Throw New ApplicationException(sbCopyHeader & " - ssp_BillCopyHeader4Print")
            End If

            strTag = "7"
            If sbCopyDetail.Contains("<BillInfo>") Then
                xmlCopyDetail = New Xml.XmlDocument
                xmlCopyDetail.LoadXml(sbCopyDetail)
            Else
                Throw New ApplicationException(sbCopyDetail & " - ssp_BillCopyDetail4Print")
            End If

            strTag = "8"

            'create the data set for detail section...
            Dim strrSource As New StringReader(sbCopyDetail)
            Dim dstArticles As New DataSet("Products")
            dstArticles.ReadXml(strrSource)

            'detail record count
            strTag = "9"
            Dim nRecCount As Integer = dstArticles.Tables(0).Rows.Count
            strTag = "10"

            'get header document
            drHeaders = xmlCopyHeader.DocumentElement.SelectSingleNode("//BillInfo/BillHeader")
            strTag = "17"

            sbstoresBrandDetail = ""
            ' Val returns 0 for an empty or non-numeric code, so such a CustomerCode skips the
            ' lookup. sbstoresBrandDetail then stays empty, the <StoreDetails> check fails and an
            ' ApplicationException is thrown, so the customer code must be a store code with
            ' details.
            If Val(drHeaders.Attributes("CustomerCode").Value) <> 0 Then
                sbstoresBrandDetail = BillPrintHelper.GetResult4StoredProcedure("ssp_GetStoreDetails4PrintOut", drHeaders.Attributes("CustomerCode").Value)
            End If

            If sbstoresBrandDetail.Contains("<StoreDetails>") Then
                xmlstoreBrandDoc = New Xml.XmlDocument
                xmlstoreBrandDoc.LoadXml(sbstoresBrandDetail)
            Else
                Throw New ApplicationException(sbstoresBrandDetail & "-ssp_GetStoreDetails4PrintOut")
            End If

            Dim strTitle As String
            Dim strStoreAddress1 As String
            Dim strStoreAddress3 As String
            Dim strStoreCity As String
            Dim strStoreAddress2 As String
            strTitle = "Internal Sales"
            ' Each attribute is read by name, so each must exist on the Store element:
            ' Attributes(name) returns Nothing for an absent attribute, and reading its Value then
            ' throws. An empty value leaves the local variable as Nothing, and the label code
            ' below skips it.
            If Not objstoreBrandNode.Attributes("StoreBrandName").Value Is Nothing And objstoreBrandNode.Attributes("StoreBrandName").Value <> "" Then

                strStoreBrandName = objstoreBrandNode.Attributes("StoreBrandName").Value
            End If

            If Not objstoreBrandNode.Attributes("StoreName").Value Is Nothing And objstoreBrandNode.Attributes("StoreName").Value <> "" Then

                strStoreName = objstoreBrandNode.Attributes("StoreName").Value
            End If
            If Not objstoreBrandNode.Attributes("Address1").Value Is Nothing And objstoreBrandNode.Attributes("Address1").Value <> "" Then

                strStoreAddress1 = objstoreBrandNode.Attributes("Address1").Value
            End If
            If Not objstoreBrandNode.Attributes("Address2").Value Is Nothing And objstoreBrandNode.Attributes("Address2").Value <> "" Then

                strStoreAddress2 = objstoreBrandNode.Attributes("Address2").Value
            End If
            If Not objstoreBrandNode.Attributes("Address3").Value Is Nothing And objstoreBrandNode.Attributes("Address3").Value <> "" Then

                strStoreAddress3 = objstoreBrandNode.Attributes("Address3").Value
            End If
            If Not objstoreBrandNode.Attributes("CityName").Value Is Nothing And objstoreBrandNode.Attributes("CityName").Value <> "" Then

                strStoreCity = objstoreBrandNode.Attributes("CityName").Value
            End If
            If Not objstoreBrandNode.Attributes("Pincode").Value Is Nothing And objstoreBrandNode.Attributes("Pincode").Value <> "" Then

                strStorePincode = objstoreBrandNode.Attributes("Pincode").Value
            End If

            If Not objstoreBrandNode.Attributes("Email").Value Is Nothing And objstoreBrandNode.Attributes("Email").Value <> "" Then

                strEmail = objstoreBrandNode.Attributes("Email").Value
            End If
            If Not objstoreBrandNode.Attributes("LandLine").Value Is Nothing And objstoreBrandNode.Attributes("LandLine").Value <> "" Then

                strLandLine = objstoreBrandNode.Attributes("LandLine").Value
            End If
            If Not objstoreBrandNode.Attributes("Mobile").Value Is Nothing And objstoreBrandNode.Attributes("Mobile").Value <> "" Then

                strMobile = objstoreBrandNode.Attributes("Mobile").Value
            End If

            If Not objstoreBrandNode.Attributes("TINNumber").Value Is Nothing And objstoreBrandNode.Attributes("TINNumber").Value <> "" Then

                strStoreTin = objstoreBrandNode.Attributes("TINNumber").Value
            End If
            If Not objstoreBrandNode.Attributes("CSTNumber").Value Is Nothing And objstoreBrandNode.Attributes("CSTNumber").Value <> "" Then

                strStoreCstNo = objstoreBrandNode.Attributes("CSTNumber").Value
            End If
            If Not objstoreBrandNode.Attributes("DLNumber").Value Is Nothing And objstoreBrandNode.Attributes("DLNumber").Value <> "" Then

                strStoreDlNo = objstoreBrandNode.Attributes("DLNumber").Value
            End If

            ' Bill number and date come from the header node; the date stays as attribute text and
            ' is printed unchanged.
            If Not drHeaders.Attributes("BillNumber").Value Is Nothing And drHeaders.Attributes("BillNumber").Value <> "" Then

                InvNo = drHeaders.Attributes("BillNumber").Value
            End If
            If Not drHeaders.Attributes("BillDate").Value Is Nothing And drHeaders.Attributes("BillDate").Value <> "" Then

                InvDate = drHeaders.Attributes("BillDate").Value
            End If


            If Not strTitle Is Nothing And strTitle <> "" Then
                rpt.lblTop.Text = strTitle
            End If


            ' The brand name wins over the store name, both for the upper-cased heading and for
            ' the "For ..." line. If both are empty, neither label is changed.
            If Not strStoreBrandName Is Nothing And strStoreBrandName <> "" Then
                rpt.lblStoreName.Text = strStoreBrandName.ToUpper
                rpt.lblfor.Text = "For " & strStoreBrandName
            Else
                If Not strStoreName Is Nothing And strStoreName <> "" Then
                    rpt.lblStoreName.Text = strStoreName.ToUpper
                    rpt.lblfor.Text = "For " & strStoreName
                End If
            End If

            ' Address lines are joined with line breaks, Address3 ends with a comma, and the city
            ' takes "-pincode" when a pincode exists. For example, Address1 "A1", empty Address2,
            ' Address3 "A3", city "C" and pincode "600001" give "A1", a line break, then
            ' "A3,C-600001".
            If Not strStoreAddress1 Is Nothing And strStoreAddress1 <> "" Then
                strAddress.Append(strStoreAddress1 & vbCrLf)
            End If
            If Not strStoreAddress2 Is Nothing And strStoreAddress2 <> "" Then
                strAddress.Append(strStoreAddress2 & vbCrLf)
            End If
            If Not strStoreAddress3 Is Nothing And strStoreAddress3 <> "" Then
                strAddress.Append(strStoreAddress3 & ",")
            End If
            If Not strStoreCity Is Nothing And strStoreCity <> "" Then
                If Not strStorePincode Is Nothing And strStorePincode <> "" Then
                    strAddress.Append(strStoreCity & "-" & strStorePincode)
                Else
                    strAddress.Append(strStoreCity)
                End If
            End If
            rpt.lblAddress.Text = strAddress.ToString
            ' Landline and mobile share one "Phone :" line separated by a comma, and a lone number
            ' is printed by itself. The email goes on the next line, e.g. "Phone : L,M" then
            ' "Email : E".
            If Not strLandLine Is Nothing And strLandLine <> "" And Not strMobile Is Nothing And strMobile <> "" Then
                strphone.Append("Phone : " & strLandLine & "," & strMobile & vbCrLf)
            ElseIf Not strLandLine Is Nothing And strLandLine <> "" Then
                strphone.Append("Phone : " & strLandLine & vbCrLf)
            ElseIf Not strMobile Is Nothing And strMobile <> "" Then
                strphone.Append("Phone : " & strMobile & vbCrLf)
            End If
            If Not strEmail Is Nothing And strEmail <> "" Then
                strphone.Append("Email : " & strEmail)
            End If
            rpt.lblPhone.Text = strphone.ToString

            ' Registration lines print in TIN, D.L.No, CST order, each skipped when empty; the
            ' padding spaces line up the colons on the printed label.
            If Not strStoreTin Is Nothing And strStoreTin <> "" Then
                strCst1.Append("TIN      : " & strStoreTin & vbCrLf)
            End If
            If Not strStoreDlNo Is Nothing And strStoreDlNo <> "" Then
                strCst1.Append("D.L.No  : " & strStoreDlNo & vbCrLf)
            End If
            If Not strStoreCstNo Is Nothing And strStoreCstNo <> "" Then
                strCst1.Append("CST No : " & strStoreCstNo)
            End If
            rpt.lblcsttin.Text = strCst1.ToString


            'Bill To region start
            If Val(drHeaders.Attributes("CustomerCode").Value) <> 0 Then
                ' The customer's store details are fetched with the same code and checked the same
                ' way as before. The result replaces xmlstoreBrandDoc, and its Store node fills
                ' the Bill To section.
                sbstoresBrandDetail = BillPrintHelper.GetResult4StoredProcedure("ssp_GetStoreDetails4PrintOut", drHeaders.Attributes("CustomerCode").Value)
            End If
            If sbstoresBrandDetail.Contains("<StoreDetails>") Then
                xmlstoreBrandDoc = New Xml.XmlDocument
                xmlstoreBrandDoc.LoadXml(sbstoresBrandDetail)
            Else
                Throw New ApplicationException(sbstoresBrandDetail & "-ssp_GetStoreDetails4PrintOut")
            End If

            ' From here objstoreBrandNode is the customer's store. Its values go into separate
            ' variables so the seller values already placed on the report stay as they are.
            objstoreBrandNode = xmlstoreBrandDoc.SelectSingleNode("//StoreDetails/Store")

            If Not objstoreBrandNode.Attributes("StoreBrandName").Value Is Nothing And objstoreBrandNode.Attributes("StoreBrandName").Value <> "" Then

                strStoreBrandName1 = objstoreBrandNode.Attributes("StoreBrandName").Value
            End If

            If Not objstoreBrandNode.Attributes("StoreName").Value Is Nothing And objstoreBrandNode.Attributes("StoreName").Value <> "" Then

                strStoreName1 = objstoreBrandNode.Attributes("StoreName").Value
            End If
            If Not objstoreBrandNode.Attributes("Address1").Value Is Nothing And objstoreBrandNode.Attributes("Address1").Value <> "" Then

                strCustomerAddress1 = objstoreBrandNode.Attributes("Address1").Value
            End If
            If Not objstoreBrandNode.Attributes("Address2").Value Is Nothing And objstoreBrandNode.Attributes("Address2").Value <> "" Then

                strCustomerAddress2 = objstoreBrandNode.Attributes("Address2").Value
            End If
            If Not objstoreBrandNode.Attributes("Address3").Value Is Nothing And objstoreBrandNode.Attributes("Address3").Value <> "" Then

                strCustomerAddress3 = objstoreBrandNode.Attributes("Address3").Value
            End If
            If Not objstoreBrandNode.Attributes("CityName").Value Is Nothing And objstoreBrandNode.Attributes("CityName").Value <> "" Then

                strCustomerCity = objstoreBrandNode.Attributes("CityName").Value
            End If
            If Not objstoreBrandNode.Attributes("Pincode").Value Is Nothing And objstoreBrandNode.Attributes("Pincode").Value <> "" Then

                strStorePIncode1 = objstoreBrandNode.Attributes("Pincode").Value
            End If

            If Not objstoreBrandNode.Attributes("Email").Value Is Nothing And objstoreBrandNode.Attributes("Email").Value <> "" Then

                strEmail1 = objstoreBrandNode.Attributes("Email").Value
            End If
            If Not objstoreBrandNode.Attributes("LandLine").Value Is Nothing And objstoreBrandNode.Attributes("LandLine").Value <> "" Then

                strLandline1 = objstoreBrandNode.Attributes("LandLine").Value
            End If
            If Not objstoreBrandNode.Attributes("Mobile").Value Is Nothing And objstoreBrandNode.Attributes("Mobile").Value <> "" Then

                strMobile1 = objstoreBrandNode.Attributes("Mobile").Value
            End If

            If Not objstoreBrandNode.Attributes("TINNumber").Value Is Nothing And objstoreBrandNode.Attributes("TINNumber").Value <> "" Then

                strtin = objstoreBrandNode.Attributes("TINNumber").Value
            End If
            If Not objstoreBrandNode.Attributes("CSTNumber").Value Is Nothing And objstoreBrandNode.Attributes("CSTNumber").Value <> "" Then

                strcst = objstoreBrandNode.Attributes("CSTNumber").Value
            End If
            If Not objstoreBrandNode.Attributes("DLNumber").Value Is Nothing And objstoreBrandNode.Attributes("DLNumber").Value <> "" Then

                strDLNo = objstoreBrandNode.Attributes("DLNumber").Value
            End If

            ' Customer name follows the same brand-before-name rule as the heading but is not
            ' upper-cased.
            If Not strStoreBrandName1 Is Nothing And strStoreBrandName1 <> "" Then
                rpt.lblCustomerName.Text = strStoreBrandName1
            Else
                If Not strStoreName1 Is Nothing And strStoreName1 <> "" Then
                    rpt.lblCustomerName.Text = strStoreName1
                End If
            End If

            If Not strCustomerAddress1 Is Nothing And strCustomerAddress1 <> "" Then
                strCustomerAdd.Append(strCustomerAddress1 & vbCrLf)
            End If
            If Not strCustomerAddress2 Is Nothing And strCustomerAddress2 <> "" Then
                strCustomerAdd.Append(strCustomerAddress2 & vbCrLf)
            End If
            If Not strCustomerAddress3 Is Nothing And strCustomerAddress3 <> "" Then
                strCustomerAdd.Append(strCustomerAddress3 & ",")
            End If
            If Not strCustomerCity Is Nothing And strCustomerCity <> "" Then
                If Not strStorePIncode1 Is Nothing And strStorePIncode1 <> "" Then
                    strCustomerAdd.Append(strCustomerCity & "-" & strStorePIncode1)
                Else
                    strCustomerAdd.Append(strCustomerCity)
                End If
            End If
            rpt.lblCustomerAddress.Text = strCustomerAdd.ToString

            ' Unlike the seller's single phone line, the customer's landline and mobile get
            ' separate Tel and Mobile lines.
            If Not strLandline1 Is Nothing And strLandline1 <> "" And Not strMobile1 Is Nothing And strMobile1 <> "" Then
                strCustomerPhone.Append("Tel       : " & strLandline1 & vbCrLf)
                strCustomerPhone.Append("Mobile   : " & strMobile1)
            ElseIf Not strLandline1 Is Nothing And strLandline1 <> "" Then
                strCustomerPhone.Append("Tel       : " & strLandline1 & vbCrLf)
            ElseIf Not strMobile1 Is Nothing And strMobile1 <> "" Then
                strCustomerPhone.Append("Mobile   : " & strMobile1)
            End If
            rpt.lblCustomerPhone.Text = strCustomerPhone.ToString


            'invoice details
            If Not InvNo Is Nothing And InvNo <> "" Then
                rpt.lblinvNo.Text = "Inv No : " & InvNo
            End If
            ' InvDate is declared As Object, so this comparison with "" is resolved at run time
            ' through late binding, which requires Option Strict Off.
            If Not (InvDate Is Nothing) And (InvDate <> "") Then
                rpt.lblinvDate.Text = "Date :" & InvDate
            End If


            ' Customer registration numbers use the same TIN, D.L.No, CST order as the seller's
            ' block.
            If Not strtin Is Nothing And strtin <> "" Then
                strLstStoreTIN.Append("TIN No  : " & strtin & vbCrLf)
            End If
            If Not strDLNo Is Nothing And strDLNo <> "" Then
                strLstStoreTIN.Append("D.L.No   : " & strDLNo & vbCrLf)
            End If
            If Not strcst Is Nothing And strcst <> "" Then
                strLstStoreTIN.Append("CST No  : " & strcst)
            End If
            rpt.lblTostorecst.Text = strLstStoreTIN.ToString


            ' Each detail cell binds to a Products column by name, so the detail XML must supply
            ' every bound column. These are SNo, Quantity, ProductName, BatchDescription, MfgDate,
            ' ExpDate, TaxAmount, Price, GrossAmount and PackageInformation.
            rpt.DataSource = dstArticles
            rpt.DataMember = "Products"
            rpt.cellsno.DataBindings.Add("Text", dstArticles, "Products.SNo")
            rpt.cellqty.DataBindings.Add("Text", dstArticles, "Products.Quantity")
            rpt.cellproductname.DataBindings.Add("Text", dstArticles, "Products.ProductName")
            rpt.cellbatch.DataBindings.Add("Text", dstArticles, "Products.BatchDescription")
            rpt.cellmfgdt.DataBindings.Add("Text", dstArticles, "Products.MfgDate")
            rpt.cellexpiry.DataBindings.Add("Text", dstArticles, "Products.ExpDate")
            rpt.cellvat.DataBindings.Add("Text", dstArticles, "Products.TaxAmount")
            rpt.cellrate.DataBindings.Add("Text", dstArticles, "Products.Price")
            rpt.cellamount.DataBindings.Add("Text", dstArticles, "Products.GrossAmount")
            rpt.cellpack.DataBindings.Add("Text", dstArticles, "Products.PackageInformation")

            ' Totals come from the header rather than from summing detail rows, and the pre-tax
            ' figure is BillAmount minus TotalVAT. For BillAmount 1180 and TotalVAT 180, CStr
            ' shows "1000", while the Fixed format shows the net amount as "1180.00".
            nBillAmount = Val(drHeaders.Attributes("BillAmount").Value)
            nTotalVAT = Val(drHeaders.Attributes("TotalVAT").Value)
            nTotalBeforeVAT = nBillAmount - nTotalVAT

            rpt.lbltotamt.Text = CStr(nTotalBeforeVAT)
            rpt.lblTotalGross1.Text = CStr(nTotalBeforeVAT)
            rpt.lblNetamt1.Text = Format(nBillAmount, "FIXED")
            rpt.lblinvoiceamount.Text = Format(nBillAmount, "FIXED")

            ' The words are produced from the already formatted invoice label, so the text passed
            ' in is the two-decimal string, e.g. "1180.00".
            rpt.lbltxtamount.Text = "RUPEES : " & Helper.AmountInWords(rpt.lblinvoiceamount.Text)

            Dim lst As New Collections.Generic.List(Of String)

            ' MapPath resolves the path against the current request, so this needs
            ' HttpContext.Current, i.e. a running web request. When the file is absent, the terms
            ' label is left unchanged.
            If IO.File.Exists(HttpContext.Current.Server.MapPath("..\isprint\Terms\Terms.txt")) Then
                Dim path As String = HttpContext.Current.Server.MapPath("..\isprint\Terms\Terms.txt")
                '++|read terms and conditions...
                Using sr As New IO.StreamReader(path)
                    Dim strterms As String
                    strterms = sr.ReadToEnd
                    rpt.lblterms.Text = strterms
                End Using
            End If

            ' Groups the line taxes by their Tax description. TaxDesc is the primary key, so
            ' Rows.Find locates an existing group to add to; otherwise a new group row is created.
            Dim tbTaxTable As New DataTable("TaxTable")
            Dim col1 As DataColumn = New DataColumn("TaxDesc", System.Type.GetType("System.String"))
            tbTaxTable.Columns.Add(col1)
            Dim col2 As DataColumn = New DataColumn("TaxAmt", System.Type.GetType("System.Decimal"))
            tbTaxTable.Columns.Add(col2)
            pcolumns(0) = tbTaxTable.Columns("TaxDesc")
            tbTaxTable.PrimaryKey = pcolumns

            Dim drfind As DataRow
            ' Example: rows with Tax "5%" and TaxAmount 10 and 4, then "12%" with 6, produce two
            ' groups, 5% = 14 and 12% = 6, kept in the order first seen.
            For Each drinvoice As DataRow In dstArticles.Tables(0).Rows
                drfind = tbTaxTable.Rows.Find(drinvoice("Tax"))
                If Not (drfind Is Nothing) Then
                    ' Val parses both amounts through their text form; the detail TaxAmount values
                    ' arrive as strings from the inferred DataSet columns.
                    drfind("TaxAmt") = Val(drfind("TaxAmt")) + Val(drinvoice("TaxAmount"))
                Else
                    drTaxes = tbTaxTable.NewRow
                    drTaxes("TaxDesc") = drinvoice("Tax")
                    drTaxes("TaxAmt") = drinvoice("TaxAmount")
                    tbTaxTable.Rows.Add(drTaxes)
                End If
                tbTaxTable.AcceptChanges()

            Next

            Dim strFontNode As String = "Tahoma"
            Dim nFontsizeNode As Integer = 8

            fontFooterText = New Font(strFontNode, nFontsizeNode, FontStyle.Regular)

            ' The first group starts both labels, with "ADD Tax" on the text label; each later
            ' group is appended with a semicolon separator. For the example above the text reads
            ' "ADD Tax  @  5% ;   :  @  12%;   :" and the amounts read "14.00;   6.00". With no
            ' detail rows, neither label is changed.
            For rowCount As Integer = 0 To (tbTaxTable.Rows.Count - 1)
                drTaxes = tbTaxTable.Rows(rowCount)
                If rowCount + 1 = 1 Then
                    rpt.lbleachtext2.Text = "ADD Tax  @  " & drTaxes("TaxDesc") & " ;   " & ":"
                    rpt.lbleachtaxamt1.Text = Format(drTaxes("TaxAmt"), "FIXED")
                Else
                    rpt.lbleachtext2.Text = rpt.lbleachtext2.Text + "  @  " & drTaxes("TaxDesc") & ";   " & ":"
                    rpt.lbleachtaxamt1.Text = rpt.lbleachtaxamt1.Text & ";   " & Format(drTaxes("TaxAmt"), "FIXED")
                End If
            Next
            ' The footer is looked up last on the same open connection, and the filled report is
            ' returned as Object, as IISPrint.CreatePrint declares.
            rpt.lblfootermsg.Text = FooterMsg(nStoreCode, Con)
            Return rpt

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property FilePath() As String Implements Fennoren.Shopaid.Interfaces.IISPrint.FilePath
        Get
            Return Print_FilePath
        End Get

        Set(ByVal Value As String)
            Print_FilePath = Value
        End Set
    End Property

    Public Property Mode() As String Implements Fennoren.Shopaid.Interfaces.IISPrint.Mode
        Get
            Return Print_Mode
        End Get

        Set(ByVal Value As String)
            Print_Mode = Value
        End Set
    End Property

    ''' <summary>
    ''' StoreCode keys the seller store details lookup, the SCode bill key and the footer option
    ''' lookup in CreatePrint.
    ''' </summary>
    Public Property StoreCode() As Integer Implements Fennoren.Shopaid.Interfaces.IISPrint.StoreCode
        Get
            Return Print_StoreCode
        End Get

        Set(ByVal Value As Integer)
            Print_StoreCode = Value
        End Set
    End Property

    ''' <summary>
    ''' TerminalNumber is sent as the BNumber key to both bill helpers and, with TransactionSeries,
    ''' picks the bill.
    ''' </summary>
    Public Property TerminalNumber() As Integer Implements Fennoren.Shopaid.Interfaces.IISPrint.TerminalNumber
        Get
            Return Print_TerminalNumber

        End Get
        Set(ByVal Value As Integer)
            Print_TerminalNumber = Value

        End Set
    End Property

    ''' <summary>
    ''' TransactionDate is passed unchanged as the BDate key to both bill helpers.
    ''' </summary>
    Public Property TransactionDate() As Date Implements Fennoren.Shopaid.Interfaces.IISPrint.TransactionDate
        Get
            Return Print_TransactionDate
        End Get

        Set(ByVal Value As Date)
            Print_TransactionDate = Value
        End Set
    End Property

    Public Property TransactionNumber() As Integer Implements Fennoren.Shopaid.Interfaces.IISPrint.TransactionNumber
        Get
            Return Print_TransactionNumber
        End Get

        Set(ByVal Value As Integer)
            Print_TransactionNumber = Value
        End Set
    End Property

    Public Property TransactionSeries() As String Implements Fennoren.Shopaid.Interfaces.IISPrint.TransactionSeries
        Get
            Return Print_TransactionSeries
        End Get
        Set(ByVal Value As String)
            Print_TransactionSeries = Value
        End Set
    End Property

    Public Property Type() As String Implements Fennoren.Shopaid.Interfaces.IISPrint.Type
        Get
            Return Print_Type
        End Get
        Set(ByVal Value As String)
            Print_Type = Value
        End Set
    End Property

End Class
