<%@ Page Language="C#" AutoEventWireup="false" Inherits="Default2" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>ระเบียนผลการเรียน</title></head>
<body>
    <form id="form1" runat="server">
        <asp:Label ID="Label1" runat="server" /><br />
        <asp:Label ID="Label2" runat="server" /><br />
        <asp:Label ID="Label3" runat="server" /><br />
        หน่วยกิตพื้นฐาน <asp:Label ID="Label4" runat="server" /> ได้ <asp:Label ID="Label5" runat="server" />
        เพิ่มเติม <asp:Label ID="Label6" runat="server" /> ได้ <asp:Label ID="Label7" runat="server" />
        รวม <asp:Label ID="Label8" runat="server" /> ได้ <asp:Label ID="Label9" runat="server" /><br />
        ผลการเรียนเฉลี่ย <asp:Label ID="Label10" runat="server" />
        ลำดับที่ในระดับชั้น/ห้อง <asp:Label ID="Label11" runat="server" /><br />
        <asp:GridView ID="GridView1" runat="server" />
        <asp:Button ID="Report1" runat="server" Text="พิมพ์ระเบียนผลการเรียน" />
        <asp:Button ID="Report2" runat="server" Text="พิมพ์รายวิชาที่ไม่ผ่าน" />
        <asp:Chart ID="Chart1" runat="server">
            <Series>
                <asp:Series Name="Series1" />
                <asp:Series Name="Series2" />
            </Series>
        </asp:Chart>
    </form>
</body>
</html>
