' Stand-in for the commercial Telerik.Web.UI controls that the page's designer file declares:
' each type is the nearest System.Web control, with no members of its own, so the page builds and runs.
Namespace Telerik.Web.UI
    Public Class RadCodeBlock
        Inherits System.Web.UI.Control
    End Class
    Public Class RadScriptManager
        Inherits System.Web.UI.ScriptManager
    End Class
    Public Class RadAjaxManager
        Inherits System.Web.UI.Control
    End Class
    Public Class RadTabStrip
        Inherits System.Web.UI.WebControls.WebControl
    End Class
    Public Class RadAjaxPanel
        Inherits System.Web.UI.WebControls.Panel
    End Class
    Public Class RadPageView
        Inherits System.Web.UI.WebControls.Panel
    End Class
    Public Class RadMultiPage
        Inherits System.Web.UI.WebControls.Panel
    End Class
End Namespace
