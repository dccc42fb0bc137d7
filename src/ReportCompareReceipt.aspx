<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="ReportCompareReceipt.aspx.vb" Inherits="Reports_ReportCompareReceipt" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Compare receipts with bills</title>
</head>
<body>
    <form id="form1" runat="server">
        <p>Shop: <asp:DropDownList ID="DdlProductLevel" runat="server" /></p>
        <p>
            <asp:RadioButton ID="Rdo1" runat="server" GroupName="Range" Checked="true" Text="One day" />
            <asp:DropDownList ID="Rdo1_DdlDay" runat="server" />
            <asp:DropDownList ID="Rdo1_DdlMonth" runat="server" />
            <asp:DropDownList ID="Rdo1_DdlYear" runat="server" />
        </p>
        <p>
            <asp:RadioButton ID="Rdo2" runat="server" GroupName="Range" Text="Month" />
            <asp:DropDownList ID="Rdo2_DdlMonth" runat="server" />
            <asp:DropDownList ID="Rdo2_DdlYear" runat="server" />
        </p>
        <p>
            <asp:RadioButton ID="Rdo3" runat="server" GroupName="Range" Text="From" />
            <asp:DropDownList ID="Rdo3s_DdlDay" runat="server" />
            <asp:DropDownList ID="Rdo3s_DdlMonth" runat="server" />
            <asp:DropDownList ID="Rdo3s_DdlYear" runat="server" />
            to
            <asp:DropDownList ID="Rdo3e_DdlDay" runat="server" />
            <asp:DropDownList ID="Rdo3e_DdlMonth" runat="server" />
            <asp:DropDownList ID="Rdo3e_DdlYear" runat="server" />
        </p>
        <p>
            View:
            <asp:DropDownList ID="DdlViewReport" runat="server">
                <asp:ListItem Value="1" Text="All bills" />
                <asp:ListItem Value="2" Text="Differences only" />
            </asp:DropDownList>
            <asp:Button ID="BtnShowReport" runat="server" Text="Show report" />
        </p>
        <div id="Print" runat="server" visible="false">
            <input type="button" value="Print" onclick="window.print();" />
        </div>
        <h3 id="TextHearder" runat="server" visible="false">Receipts compared with bills <span id="ReportDate" runat="server"></span></h3>
        <asp:GridView ID="GvReport" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="20">
            <Columns>
                <asp:BoundField DataField="ReceiptNo" HeaderText="Receipt No" />
                <asp:BoundField DataField="ReceiptDate" HeaderText="Date" DataFormatString="{0:dd/MM/yyyy}" />
                <asp:BoundField DataField="CustomerName" HeaderText="Customer" />
                <asp:BoundField DataField="TaxID" HeaderText="Tax ID" />
                <asp:BoundField DataField="ReceiptAmount" HeaderText="Amount" DataFormatString="{0:N2}" />
                <asp:BoundField DataField="ReceiptVat" HeaderText="VAT" DataFormatString="{0:N2}" />
                <asp:BoundField DataField="BillNo" HeaderText="Bill No" />
                <asp:BoundField DataField="BillDate" HeaderText="Date" DataFormatString="{0:dd/MM/yyyy}" />
                <asp:BoundField DataField="Cashier" HeaderText="Cashier" />
                <asp:BoundField DataField="BillAmount" HeaderText="Amount" DataFormatString="{0:N2}" />
                <asp:BoundField DataField="BillVat" HeaderText="VAT" DataFormatString="{0:N2}" />
                <asp:BoundField DataField="DiffAmount" HeaderText="Amount" DataFormatString="{0:N2}" />
                <asp:BoundField DataField="DiffVat" HeaderText="VAT" DataFormatString="{0:N2}" />
            </Columns>
        </asp:GridView>
    </form>
</body>
</html>
