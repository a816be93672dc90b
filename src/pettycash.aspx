<%@ Page CodeBehind="pettycash.aspx.vb" Inherits="OP_PettyCash" AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head>
    <title>Petty Cash</title>
    <script src="jquery.min.js"></script>
    <script>
        function ShowError(title, message) { alert(title + ': ' + message); }
        function ShowPrintDialog() { $('#dlgprint').show(); }
        function PrintVoucher(yes) {
            $('#dlgprint').hide();
            if (yes) { var w = window.open('pettycash.aspx?pccslno=' + encodeURIComponent($('#hdnslno').val())); w.onload = function () { w.print(); }; }
        }
        function SaveEntry() {
            if ($('#hdnedit').val() == 'E') $('#hidReason').val($('#txtreason').val());
            $('#btnadvsav').click();
        }
        function CancelEntry() {
            $('#hidReason').val($('#txtreason').val());
            $('#hdnedit').val('D');
            $('#btnadvsav').click();
        }
        function FindDoctor(text) {
            var hit = $('#doctors option').filter(function () { return this.value == text; });
            $('#hdnDocode').val(hit.length ? hit.attr('data-code') : '');
            if (hit.length) return;
            $.get('doctors.ashx', { q: text }, function (lines) {
                $('#doctors').empty();
                $.each(lines.split('\n'), function (i, line) {
                    var f = line.split('\t');
                    if (f[1]) $('<option>').val(f[1]).attr('data-code', f[0]).appendTo('#doctors');
                });
            });
        }
    </script>
</head>
<body>
    <div id="dlgprint" style="display: none"><span id="divconfirmation"></span>
        <button type="button" onclick="PrintVoucher(true)">Yes</button> <button type="button" onclick="PrintVoucher(false)">No</button></div>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <asp:UpdateProgress ID="divLoadMessage" runat="server" AssociatedUpdatePanelID="UpdatePanel1">
            <ProgressTemplate>Please wait...</ProgressTemplate>
        </asp:UpdateProgress>
        <asp:UpdatePanel ID="UpdatePanel1" runat="server">
            <ContentTemplate>
                <input type="hidden" id="hidOpnKey" runat="server" /><input type="hidden" id="hidMode" runat="server" />
                <input type="hidden" id="hdnreason" runat="server" /><input type="hidden" id="hdnauthcode" runat="server" />
                <input type="hidden" id="hdnDocode" runat="server" /><input type="hidden" id="hdnChanged" runat="server" />
                <input type="hidden" id="hdnslno" runat="server" /><input type="hidden" id="hdncancel" runat="server" />
                <input type="hidden" id="hdnpcbefore" runat="server" /><input type="hidden" id="hdnedit" runat="server" value="S" />
                <input type="hidden" id="hdnMode" runat="server" /><input type="hidden" id="hidReason" runat="server" />
                <input type="hidden" id="hdnUser" runat="server" /><input type="hidden" id="hdnEditDate" runat="server" />
                <h3>Petty Cash <span id="lblCancel" runat="server"></span></h3>
                <p>No. <span id="lblpettycashno" runat="server"></span> Date <span id="lbldate" runat="server"></span></p>
                <p>Type <asp:DropDownList ID="DdlType" runat="server">
                    <asp:ListItem Value="0">Receipt</asp:ListItem>
                    <asp:ListItem Value="1">Payment</asp:ListItem>
                </asp:DropDownList></p>
                <p>Doctor <input type="text" id="txtdoctor" runat="server" list="doctors" autocomplete="off" oninput="FindDoctor(this.value)" />
                    <datalist id="doctors"></datalist></p>
                <p>Amount <input type="text" id="txtAmount" runat="server" /></p>
                <p>Description <textarea id="txtDescription" runat="server"></textarea></p>
                <p>Reason <asp:TextBox ID="txtreason" runat="server" /> Authority <asp:DropDownList ID="DdlAuthority" runat="server" /></p>
                <button type="button" id="btSave" runat="server" onclick="SaveEntry()">Save</button>
                <button type="button" id="btDelete" runat="server" onclick="CancelEntry()">Cancel entry</button>
                <button type="button" id="btnPrint" runat="server" onclick="window.print()">Print</button>
                <button type="button" id="btnPrintOrg" runat="server" onclick="window.print()">Print original</button>
                <input type="button" id="btnadvsav" runat="server" style="display: none" />
            </ContentTemplate>
        </asp:UpdatePanel>
    </form>
</body>
</html>
