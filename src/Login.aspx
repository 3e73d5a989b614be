<%@ Page Language="vb" AutoEventWireup="false" Inherits="Login" CodeBehind="Login.aspx.vb" %>

<!DOCTYPE html>
<html>
<head>
    <title>Sign In</title>
    <link href="Css/Buttons.css" rel="stylesheet" />
</head>
<body>
    <form id="LoginForm" runat="server">
        <table style="margin: 10% auto; font-family: Arial; font-size: 13px;">
            <tr>
                <td><label for="txtUserCode">User Code</label></td>
                <td><input type="text" id="txtUserCode" runat="server" style="width: 150px" /></td>
            </tr>
            <tr>
                <td><label for="txtPassword">Password</label></td>
                <td><input type="password" id="txtPassword" runat="server" style="width: 150px" /></td>
            </tr>
            <tr>
                <td colspan="2" style="text-align: center">
                    <input type="submit" id="btnLogin" runat="server" value="Sign In" class="NewButton" />
                    <div id="divMessage" runat="server" style="color: red"></div>
                </td>
            </tr>
        </table>
    </form>
</body>
</html>
