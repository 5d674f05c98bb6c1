<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="ResultPrintPreview.aspx.vb"
    Inherits="LabResult_ResultPrintPreview" %>

<html>
    <head>
        <title>Result Print Preview</title>
        <style type="text/css">
            .report { page-break-after: always; margin-bottom: 30px; }
            .caption { font-weight: bold; margin: 10px 0 2px 0; }
        </style>
    </head>
    <body>
        <form id="ResultPrintPreview" runat="server">
            <asp:scriptmanager id="ScriptManager1" runat="server">
            </asp:scriptmanager>
            <div id="divReports" runat="server">
            </div>
        </form>
    </body>
</html>
