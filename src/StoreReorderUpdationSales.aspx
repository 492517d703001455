<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="StoreReorderUpdationSales.aspx.vb" Inherits="PharmacyStore_StoreReorderUpdationSales" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Re-order level updation from sales</title>
    <script type="text/javascript">
        function ShowError(type, message) {
            var line = document.createElement('div');
            line.textContent = type + ': ' + message;
            document.getElementById('divMessage').appendChild(line);
        }
    </script>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <asp:UpdateProgress ID="divLoadMessage" runat="server"><ProgressTemplate>Loading...</ProgressTemplate></asp:UpdateProgress>
        <asp:UpdatePanel ID="UpdatePanel1" runat="server">
            <ContentTemplate>
                <div id="divMessage"></div>
                <input type="hidden" id="hidFocus" runat="server" />
                <input type="hidden" id="hdnCategoryCode" runat="server" />
                <div id="divReorderUpdation" runat="server">
                    <table id="tblCategory">
                        <asp:Repeater ID="rptCategory" runat="server">
                            <ItemTemplate>
                                <tr>
                                    <td><asp:CheckBox ID="chkRoWSelect" runat="server" /><input type="hidden" id="hdnCatCode" runat="server" value='<%# Eval("category_code") %>' /></td>
                                    <td><%# Server.HtmlEncode(Eval("category_name")) %></td>
                                </tr>
                            </ItemTemplate>
                        </asp:Repeater>
                    </table>
                    <p><asp:Label ID="lblDate" runat="server" Text="Sales from / to (dd/MM/yyyy)" />
                        <input type="text" id="txtFromDate" runat="server" /> <input type="text" id="txtToDate" runat="server" /></p>
                    <p><asp:Label ID="lblDays" runat="server" Text="Stock in days: minimum / maximum" />
                        <asp:TextBox ID="txtMinDays" runat="server" /> <asp:TextBox ID="txtMaxDays" runat="server" /></p>
                    <p><asp:Label ID="lblReOrderDays" runat="server" Text="Re-order level in days: minimum / medium / maximum" />
                        <asp:TextBox ID="txtReOrderMin" runat="server" /> <asp:TextBox ID="txtReOrderMedium" runat="server" /> <asp:TextBox ID="txtReOrderMax" runat="server" /></p>
                    <asp:Button ID="btnShow" runat="server" Text="Show" />
                    <asp:Button ID="btnCancel" runat="server" Text="Cancel" OnClientClick="location.href = location.href; return false;" />
                </div>
                <div id="divReorderUpdationEntry" runat="server">
                    <p>Sales from <asp:Label ID="lblIssueFrom" runat="server" /> to <asp:Label ID="lblIssueTo" runat="server" />;
                        stock in days: minimum <asp:Label ID="lblMinQty" runat="server" />, maximum <asp:Label ID="lblMaxQty" runat="server" />;
                        re-order level in days: minimum <asp:Label ID="lblReorderMin" runat="server" />, medium <asp:Label ID="lblReorderMed" runat="server" />, maximum <asp:Label ID="lblReorderMax" runat="server" /></p>
                    <table>
                        <tr><th>Item</th><th>Minimum stock</th><th>Maximum stock</th><th>Re-order minimum</th><th>Re-order medium</th><th>Re-order maximum</th></tr>
                        <asp:Repeater ID="rptReorderUpdation" runat="server">
                            <ItemTemplate>
                                <tr>
                                    <td><asp:Label ID="lblItem" runat="server" Text='<%# Eval("item_name") %>' /><input type="hidden" id="hdnItemcode" runat="server" value='<%# Eval("item_code") %>' /></td>
                                    <td><input type="text" id="txtMinStock" runat="server" value='<%# Eval("min_stock") %>' /></td>
                                    <td><input type="text" id="txtMaxStock" runat="server" value='<%# Eval("max_stock") %>' /></td>
                                    <td><input type="text" id="txtReorderMin" runat="server" value='<%# Eval("reorder_min") %>' /></td>
                                    <td><input type="text" id="txtReorderMedium" runat="server" value='<%# Eval("reorder_medium") %>' /></td>
                                    <td><input type="text" id="txtReorderMax" runat="server" value='<%# Eval("reorder_max") %>' /></td>
                                </tr>
                            </ItemTemplate>
                        </asp:Repeater>
                    </table>
                    <asp:Button ID="btSave" runat="server" Text="Save" />
                    <asp:Button ID="btnClose" runat="server" Text="Close" />
                    <asp:Button ID="btnWindowClose" runat="server" Text="Window close" OnClientClick="window.close(); return false;" />
                </div>
            </ContentTemplate>
        </asp:UpdatePanel>
    </form>
    <script type="text/javascript">
        Sys.Application.add_load(function () {
            var selector = document.getElementById('hidFocus').value;
            var element = selector && document.querySelector(selector);
            if (element) element.focus();
        });
    </script>
</body>
</html>
