<%-- Stand-in sign-in: sign-in is another part of the larger program. It checks no password. --%>
<%@ Page CodeBehind="login.aspx.vb" Inherits="StubLogin" AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head><title>Sign in (stand-in)</title></head>
<body>
    <form method="post">
        User <input name="UserCode" value="ADMIN" /> Hospital <input name="HoCode" value="01" />
        OP counter <input name="OpCounter" value="OP1" /> Pharmacy counter <input name="PHCounter" value="PH1" />
        <button>Sign in</button>
    </form>
</body>
</html>
