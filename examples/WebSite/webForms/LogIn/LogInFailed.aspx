<%@ Page Language="C#" %>
<!DOCTYPE html>
<html><body><p>Login failed: wrong user or password. <a href="../../Default.aspx">Back</a></p></body></html>
