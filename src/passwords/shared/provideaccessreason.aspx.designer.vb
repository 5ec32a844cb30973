Partial Public Class passwords_shared_provideaccessreason

    '''<summary>
    '''litHead control.
    '''</summary>
    Protected WithEvents litHead As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''RadCodeBlock1 control.
    '''</summary>
    Protected WithEvents RadCodeBlock1 As Global.Telerik.Web.UI.RadCodeBlock

    '''<summary>
    '''Head1 control.
    '''</summary>
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead

    '''<summary>
    '''RadScriptManager1 control.
    '''</summary>
    Protected WithEvents RadScriptManager1 As Global.Telerik.Web.UI.RadScriptManager

    '''<summary>
    '''RadAjaxManager1 control.
    '''</summary>
    Protected WithEvents RadAjaxManager1 As Global.Telerik.Web.UI.RadAjaxManager

    '''<summary>
    '''Image2 control.
    '''</summary>
    Protected WithEvents Image2 As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''RadTabStrip1 control.
    '''</summary>
    Protected WithEvents RadTabStrip1 As Global.Telerik.Web.UI.RadTabStrip

    '''<summary>
    '''Label1 control.
    '''</summary>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Reason control.
    '''</summary>
    Protected WithEvents Reason As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Label17 control.
    '''</summary>
    Protected WithEvents Label17 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Password control.
    '''</summary>
    Protected WithEvents Password As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''VisibilityButton control.
    '''</summary>
    Protected WithEvents VisibilityButton As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''CopyClipboard control.
    '''</summary>
    Protected WithEvents CopyClipboard As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''PasswordPanel control.
    '''</summary>
    Protected WithEvents PasswordPanel As Global.Telerik.Web.UI.RadAjaxPanel

    '''<summary>
    '''PasswordDetailsPage control.
    '''</summary>
    Protected WithEvents PasswordDetailsPage As Global.Telerik.Web.UI.RadPageView

    '''<summary>
    '''RadMultiPage1 control.
    '''</summary>
    Protected WithEvents RadMultiPage1 As Global.Telerik.Web.UI.RadMultiPage

    '''<summary>
    '''RadAjaxPanel1 control.
    '''</summary>
    Protected WithEvents RadAjaxPanel1 As Global.Telerik.Web.UI.RadAjaxPanel

    '''<summary>
    '''ShowPasswordButton control.
    '''</summary>
    Protected WithEvents ShowPasswordButton As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''CancelButton control.
    '''</summary>
    Protected WithEvents CancelButton As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''MainPanel control.
    '''</summary>
    Protected WithEvents MainPanel As Global.Telerik.Web.UI.RadAjaxPanel

    '''<summary>
    '''PG_IncludeAlphaSpecial control.
    '''</summary>
    Protected WithEvents PG_IncludeAlphaSpecial As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''PG_IncludeWordPhrases control.
    '''</summary>
    Protected WithEvents PG_IncludeWordPhrases As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''MinLength control.
    '''</summary>
    Protected WithEvents MinLength As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''MaxLength control.
    '''</summary>
    Protected WithEvents MaxLength As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''LowerCaseChars control.
    '''</summary>
    Protected WithEvents LowerCaseChars As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''UpperCaseChars control.
    '''</summary>
    Protected WithEvents UpperCaseChars As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''NumberChars control.
    '''</summary>
    Protected WithEvents NumberChars As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''IncludeHigherAlphaRatio control.
    '''</summary>
    Protected WithEvents IncludeHigherAlphaRatio As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''IncludeAmbiguousChars control.
    '''</summary>
    Protected WithEvents IncludeAmbiguousChars As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''IncludeSpecialChars control.
    '''</summary>
    Protected WithEvents IncludeSpecialChars As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''SpecialChars control.
    '''</summary>
    Protected WithEvents SpecialChars As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''IncludeBrackets control.
    '''</summary>
    Protected WithEvents IncludeBrackets As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''BracketChars control.
    '''</summary>
    Protected WithEvents BracketChars As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''PG_NumberOfWords control.
    '''</summary>
    Protected WithEvents PG_NumberOfWords As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''PG_MaximumWordLength control.
    '''</summary>
    Protected WithEvents PG_MaximumWordLength As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''PG_PrefixAppendWords control.
    '''</summary>
    Protected WithEvents PG_PrefixAppendWords As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''PG_SeparateWordsWith control.
    '''</summary>
    Protected WithEvents PG_SeparateWordsWith As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Hidden_Title control.
    '''</summary>
    Protected WithEvents Hidden_Title As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Hidden_UserName control.
    '''</summary>
    Protected WithEvents Hidden_UserName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Hidden_Description control.
    '''</summary>
    Protected WithEvents Hidden_Description As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hiddenPasswordField control.
    '''</summary>
    Protected WithEvents hiddenPasswordField As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidingClass control.
    '''</summary>
    Protected WithEvents hidingClass As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''DomainorHostField control.
    '''</summary>
    Protected WithEvents DomainorHostField As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''QueryADButton control.
    '''</summary>
    Protected WithEvents QueryADButton As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''StartSaveAndSync control.
    '''</summary>
    Protected WithEvents StartSaveAndSync As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''AddAuditLink control.
    '''</summary>
    Protected WithEvents AddAuditLink As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Reason_RequiredFieldValidator control.
    '''</summary>
    Protected WithEvents Reason_RequiredFieldValidator As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''ValidationSummary1 control.
    '''</summary>
    Protected WithEvents ValidationSummary1 As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''form1 control.
    '''</summary>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

End Class
