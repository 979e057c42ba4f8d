' Stand-in for Telerik's UI for ASP.NET AJAX: only the two controls that the site uses.
' The project's name, Telerik.Web.UI, is their root namespace.

Public Class RadScriptManager
    Inherits System.Web.UI.ScriptManager
End Class

Public Class RadAjaxPanel
    Inherits System.Web.UI.WebControls.Panel
End Class
