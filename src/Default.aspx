<%@ Page Language="C#" AutoEventWireup="false" Inherits="_Default" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>ระบบรายงานผลการเรียน</title></head>
<body>
    <form id="form1" runat="server">
        หมายเลขประจำตัว <asp:TextBox ID="TextBox1" runat="server" />
        วันเกิด <asp:TextBox ID="TextBox2" runat="server" />
        <asp:Button ID="Button1" runat="server" Text="เข้าสู่ระบบ" />
    </form>
</body>
</html>
