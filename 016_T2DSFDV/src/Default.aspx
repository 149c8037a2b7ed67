<%@ Page Language="C#" %>
<!DOCTYPE html>
<html>
<head><title>FAB</title></head>
<body>
    <h3>FAB</h3>
    <ul>
        <li><a href="FabMain.aspx?AssemblyLine=FAB">FAB Dashboard</a></li>
        <li><a href="FabSchedule.aspx">FAB Schedule</a></li>
    </ul>
</body>
</html>
