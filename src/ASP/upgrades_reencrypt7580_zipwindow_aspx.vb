' Builds the page that asks for a password used to protect a zip file of exported encryption keys,
' shown inside a Telerik RadWindow popup. The constructor records the page's file dependencies
' once in shared fields, and FrameworkInitialize then calls BuildControlTree. That method nests
' the builders: page, head, body text, form, script and AJAX managers, outer container, and
' MainPanel, which holds the title image, label, password box and the two buttons. Each Build
' function makes one control or markup fragment, stores it in the page field of the same name
' where there is one, and returns it for its parent to add. The order of adding is the order of
' rendering, and the head script lets the popup close itself and lets Enter in the password box
' fire the export button.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP

    ''' <summary>
    ''' Page class for the zipwindow markup; it inherits the code-behind type, so that type's
    ''' handlers run against the controls built here, and IRequiresSessionState gives each request
    ''' read-write session access.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class upgrades_reencrypt7580_zipwindow_aspx
        Inherits Global.upgrades_reencrypt7580_zipwindow
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared across all instances, so the dependency list is built only by the first
        ''' instance's constructor and reused after that.
        ''' </summary>
        Private Shared initialized As Boolean
        ''' <summary>
        ''' Holds the wrapped form of the .aspx and .vb paths, which FrameworkInitialize registers
        ''' on every instance.
        ''' </summary>
        Private Shared fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/upgrades/reencrypt7580/zipwindow.aspx"
            ' Only the first construction fills the shared fields; later instances skip straight
            ' to the timeout setting.
            If Not initialized Then
                Dim dependencies(1) As String
                dependencies(0) = "~/upgrades/reencrypt7580/zipwindow.aspx"
                dependencies(1) = "~/upgrades/reencrypt7580/zipwindow.aspx.vb"
                fileDependencies = GetWrappedFileDependencies(dependencies)
                initialized = True
            End If
            ' ScriptTimeout is in seconds and is set on every construction, so a long-running key
            ' export is not cut off by the default request limit.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off by-name wiring of events such as Page_Load, so the code-behind
        ''' must attach its handlers itself, for example with Handles clauses.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function BuildDocumentStart() As LiteralControl
            Return New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf &
                "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
        End Function

        ''' <summary>
        ''' The "~/" in Href is resolved against the application root when the link renders, so the
        ''' stylesheet path holds for any virtual directory.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildStylesheetLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "~/App_Themes/stylesheet-8000.css"
            ' rel and type are set as plain attributes through IAttributeAccessor because HtmlLink
            ' has no typed properties for them.
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' These script paths are root-relative rather than "~/", so they assume the application is
        ''' served from the site root.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildScriptIncludes() As LiteralControl
            Return New LiteralControl(vbCrLf &
                "<script type=""text/javascript"" src=""/App_JScript/jquery-3.3.1.min.js""></script>" & vbCrLf &
                "<script type=""text/javascript"" src=""/App_JScript/cs_library-8397.min.js""></script>" & vbCrLf &
                "    ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTitle() As HtmlTitle
            Return New HtmlTitle()
        End Function

        ''' <summary>
        ''' Empty Literal that the code-behind can fill with extra head markup at run time through
        ''' the litHead field.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildLitHead() As Literal
            Dim headLiteral As New Literal()
            litHead = headLiteral
            headLiteral.ID = "litHead"
            Return headLiteral
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildPageStyle() As LiteralControl
            Return New LiteralControl(vbCrLf &
                "<style type=""text/css"">" & vbCrLf &
                "    html,body,form " & vbCrLf &
                "    { " & vbCrLf &
                "    /* We need to change the autoflow here compare to stylesheet-7000.css as we are using a table to wrap all content so the Password Strength image will scroll with the page. " & vbCrLf &
                "        To ensure the image scrolls we need 'position: absolute' on the wrapping table */" & vbCrLf &
                "    overflow: auto; " & vbCrLf &
                "    padding: 0;" & vbCrLf &
                "    margin: 0;" & vbCrLf &
                "    height: 100%; " & vbCrLf &
                "} " & vbCrLf &
                "</style>" & vbCrLf &
                "    ")
        End Function

        ''' <summary>
        ''' GetRadWindow returns window.radWindow if present, otherwise the frame element's
        ''' radWindow, and null if neither is set. Cancel_Clicked and CloseWindow both close that
        ''' window with the argument "Confirmed", and CloseWindow first calls WindowCloseEvent on
        ''' the top window. clickExportButton sends the browser to the export link's href, which
        ''' runs that link's postback.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildClientScript() As LiteralControl
            Return New LiteralControl(vbCrLf &
                "<script type=""text/javascript"">" & vbCrLf &
                "   " & vbCrLf &
                "    //This code is used to provide a reference to the radwindow ""wrapper""" & vbCrLf &
                "    function GetRadWindow() {" & vbCrLf &
                "        var oWindow = null;" & vbCrLf &
                "        if (window.radWindow) oWindow = window.radWindow; //Will work in Moz in all cases, including clasic dialog" & vbCrLf &
                "        else if (window.frameElement.radWindow) oWindow = window.frameElement.radWindow; //IE (and Moz as well)" & vbCrLf &
                "        return oWindow;" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                "    function Cancel_Clicked() {" & vbCrLf &
                "        var oWindow = GetRadWindow();" & vbCrLf &
                "        oWindow.close(""Confirmed"");" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                "    function CloseWindow() {" & vbCrLf &
                "        top.WindowCloseEvent();" & vbCrLf &
                "        var oWindow = GetRadWindow();" & vbCrLf &
                "        oWindow.close(""Confirmed"");" & vbCrLf &
                "    }" & vbCrLf &
                "   " & vbCrLf &
                "    function clickExportButton() {" & vbCrLf &
                "        window.location.href = document.getElementById('ExportButton').href;" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                "</script>" & vbCrLf)
        End Function

        ''' <summary>
        ''' Wraps the client script in a RadCodeBlock control so it sits in the head's control tree
        ''' like the other children.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildRadCodeBlock1() As Telerik.Web.UI.RadCodeBlock
            Dim codeBlock As New Telerik.Web.UI.RadCodeBlock()
            RadCodeBlock1 = codeBlock
            codeBlock.ID = "RadCodeBlock1"
            ' AddParsedSubObject is the same call the page parser uses for nested markup, so each
            ' child is added to Controls in the order given.
            Dim parser As IParserAccessor = codeBlock
            parser.AddParsedSubObject(BuildClientScript())
            Return codeBlock
        End Function

        ''' <summary>
        ''' The head's children render in the order added: stylesheet, script includes, empty title,
        ''' litHead, the inline style, then the client script block.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildHead1() As HtmlHead
            Dim head As New HtmlHead("head")
            Head1 = head
            head.ID = "Head1"
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(BuildStylesheetLink())
            parser.AddParsedSubObject(BuildScriptIncludes())
            parser.AddParsedSubObject(BuildTitle())
            parser.AddParsedSubObject(BuildLitHead())
            parser.AddParsedSubObject(BuildPageStyle())
            parser.AddParsedSubObject(BuildRadCodeBlock1())
            Return head
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBodyStart() As LiteralControl
            Return New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildFormIndent() As LiteralControl
            Return New LiteralControl(vbCrLf & "        ")
        End Function

        ''' <summary>
        ''' The script manager must come before any Telerik AJAX control in the form, so it is added
        ''' first inside form1.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildRadScriptManager1() As Telerik.Web.UI.RadScriptManager
            Dim scriptManager As New Telerik.Web.UI.RadScriptManager()
            RadScriptManager1 = scriptManager
            scriptManager.ID = "RadScriptManager1"
            ' AsyncPostBackTimeout is in seconds: 3600 allows one hour for an asynchronous
            ' postback.
            scriptManager.AsyncPostBackTimeout = 3600
            Return scriptManager
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildManagerIndent() As LiteralControl
            Return New LiteralControl(vbCrLf & "        ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildRadAjaxManager1() As Telerik.Web.UI.RadAjaxManager
            Dim ajaxManager As New Telerik.Web.UI.RadAjaxManager()
            RadAjaxManager1 = ajaxManager
            ' ApplyStyleSheetSkin runs before the ID and other settings, so any values set
            ' explicitly afterwards override the theme skin; every skinned builder below keeps
            ' this order.
            ajaxManager.ApplyStyleSheetSkin(Me)
            ajaxManager.ID = "RadAjaxManager1"
            ' The timeout is passed as a string attribute through IAttributeAccessor rather than
            ' as a typed property.
            CType(ajaxManager, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
            Return ajaxManager
        End Function

        ''' <summary>
        ''' Opens outerPageContainer; the matching closing div is emitted by BuildOuterContainerEnd
        ''' after MainPanel, so these two fragments must stay paired.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildOuterContainerStart() As LiteralControl
            Return New LiteralControl(vbCrLf &
                "        <div id=""outerPageContainer"" class=""outerPageContainer"" style=""overflow: auto !important;"">" & vbCrLf &
                "            ")
        End Function

        ''' <summary>
        ''' Opens innerPageContainer, paddingContainer and the title div; BuildPasswordIntro closes
        ''' the title div and BuildFooterStart closes the other two, so the HTML is balanced only
        ''' across several builders.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildPanelHeader() As LiteralControl
            Return New LiteralControl(vbCrLf &
                "                <div id=""innerPageContainer"" class=""innerPageContainer"">" & vbCrLf &
                "                    <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf &
                vbCrLf &
                "                        <div class=""title"">" & vbCrLf &
                "                            ")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildImage2() As Image
            Dim titleImage As New Image()
            Image2 = titleImage
            titleImage.ApplyStyleSheetSkin(Me)
            titleImage.ID = "Image2"
            titleImage.ImageUrl = "~/images/black-credentials-16.png"
            titleImage.ImageAlign = System.Web.UI.WebControls.ImageAlign.Baseline
            Return titleImage
        End Function

        ''' <summary>
        ''' Also opens the table, row and first cell that BuildLabel7, BuildPasswordCellStart and
        ''' BuildPassword fill in.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildPasswordIntro() As LiteralControl
            Return New LiteralControl("&nbsp;&nbsp;Password Protected Zip File</div>" & vbCrLf &
                "                        <div class=""line"" style=""width: 300px;""></div>" & vbCrLf &
                "                        <div style=""padding: 10px; padding-top: 15px;"">" & vbCrLf &
                "                            To export your encryption keys, you must enter a password below which will be used to password protect a zip file.<br />" & vbCrLf &
                "                            <br />" & vbCrLf &
                "                            <table>" & vbCrLf &
                "                            <tr>" & vbCrLf &
                "                                <td style=""height: 25px; width: 110px; vertical-align: top;"">")
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLabel7() As Label
            Dim passwordLabel As New Label()
            Label7 = passwordLabel
            passwordLabel.ApplyStyleSheetSkin(Me)
            passwordLabel.ID = "Label7"
            passwordLabel.Text = "Zip Password"
            Return passwordLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildPasswordCellStart() As LiteralControl
            Return New LiteralControl("<span class=""requiredField"">*</span></td>" & vbCrLf &
                "                                <td style=""height: 25px; vertical-align: top;"">")
        End Function

        ''' <summary>
        ''' Password box whose text the code-behind reads to protect the zip file.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildPassword() As TextBox
            Dim passwordBox As New TextBox()
            Password = passwordBox
            passwordBox.ApplyStyleSheetSkin(Me)
            passwordBox.ID = "Password"
            passwordBox.Width = New Unit(385.0R, UnitType.Pixel)
            ' MaxLength makes the browser stop input at 100 characters; it is not enforced on the
            ' server.
            passwordBox.MaxLength = 100
            ' In Password mode the box masks input and does not write its value back into the page
            ' after a postback, so the user must type the password again.
            passwordBox.TextMode = TextBoxMode.Password
            passwordBox.AutoCompleteType = AutoCompleteType.Disabled
            ' Sets autocomplete=off as a raw attribute in addition to AutoCompleteType, so
            ' browsers do not offer stored values.
            CType(passwordBox, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ' Pressing Enter (key code 13) calls clickExportButton, which runs the export link's
            ' postback; returning false stops the default form submit, so Enter always means
            ' Export and never another button.
            CType(passwordBox, IAttributeAccessor).SetAttribute("onkeydown", "if (event.keyCode == 13) { clickExportButton(); return false; }")
            Return passwordBox
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildFooterStart() As LiteralControl
            Return New LiteralControl(vbCrLf &
                "                                </td>" & vbCrLf &
                "                            </tr>" & vbCrLf &
                "                        </table>" & vbCrLf &
                "                        </div>" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                </div>" & vbCrLf &
                "                <div id=""popupFooter"" class=""popupFooter"">" & vbCrLf &
                "                    ")
        End Function

        ''' <summary>
        ''' The export LinkButton renders a javascript postback in its href, which is why
        ''' clickExportButton can trigger it by navigating to that href.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildExportButton() As LinkButton
            Dim exportLink As New LinkButton()
            ExportButton = exportLink
            exportLink.ApplyStyleSheetSkin(Me)
            exportLink.ID = "ExportButton"
            exportLink.CssClass = "stLink2"
            exportLink.Text = "Export Keys"
            Return exportLink
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildButtonSpacing() As LiteralControl
            Return New LiteralControl(vbCrLf & "                    ")
        End Function

        ''' <summary>
        ''' Cancel only closes the popup on the client through Cancel_Clicked.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildCancelButton() As LinkButton
            Dim cancelLink As New LinkButton()
            CancelButton = cancelLink
            cancelLink.ApplyStyleSheetSkin(Me)
            cancelLink.ID = "CancelButton"
            cancelLink.CssClass = "stLink2"
            cancelLink.Text = "Cancel"
            ' CausesValidation False lets Cancel post back even when validators on the page would
            ' fail.
            cancelLink.CausesValidation = False
            cancelLink.OnClientClick = "Cancel_Clicked();"
            ' Style is passed as a raw attribute, and its 25px right margin separates Cancel from
            ' the Export link beside it.
            CType(cancelLink, IAttributeAccessor).SetAttribute("Style", "margin-right: 25px;")
            Return cancelLink
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildFooterEnd() As LiteralControl
            Return New LiteralControl(vbCrLf & "                </div>" & vbCrLf & "            ")
        End Function

        ''' <summary>
        ''' RadAjaxPanel at 100% width and height; content inside it is refreshed by asynchronous
        ''' postbacks instead of a full page reload. Its children follow the open-and-close pairing
        ''' of the literal fragments described above.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildMainPanel() As Telerik.Web.UI.RadAjaxPanel
            Dim panel As New Telerik.Web.UI.RadAjaxPanel()
            MainPanel = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "MainPanel"
            panel.Width = New Unit(100.0R, UnitType.Percentage)
            panel.Height = New Unit(100.0R, UnitType.Percentage)
            panel.CssClass = "mainPanel"
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(BuildPanelHeader())
            parser.AddParsedSubObject(BuildImage2())
            parser.AddParsedSubObject(BuildPasswordIntro())
            parser.AddParsedSubObject(BuildLabel7())
            parser.AddParsedSubObject(BuildPasswordCellStart())
            parser.AddParsedSubObject(BuildPassword())
            parser.AddParsedSubObject(BuildFooterStart())
            parser.AddParsedSubObject(BuildExportButton())
            parser.AddParsedSubObject(BuildButtonSpacing())
            parser.AddParsedSubObject(BuildCancelButton())
            parser.AddParsedSubObject(BuildFooterEnd())
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildOuterContainerEnd() As LiteralControl
            Return New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "    ")
        End Function

        ''' <summary>
        ''' The form holds the script manager, the AJAX manager and the panel, so every postback
        ''' control on the page is inside this one server form.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildForm1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(BuildFormIndent())
            parser.AddParsedSubObject(BuildRadScriptManager1())
            parser.AddParsedSubObject(BuildManagerIndent())
            parser.AddParsedSubObject(BuildRadAjaxManager1())
            parser.AddParsedSubObject(BuildOuterContainerStart())
            parser.AddParsedSubObject(BuildMainPanel())
            parser.AddParsedSubObject(BuildOuterContainerEnd())
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDocumentEnd() As LiteralControl
            Return New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Function

        ''' <summary>
        ''' Takes the page as a parameter and builds its whole tree in one pass; the five top-level
        ''' pieces render in the order added.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(ByVal page As upgrades_reencrypt7580_zipwindow_aspx)
            ' Always forces view state to be encrypted for this page, whatever the site default.
            page.ViewStateEncryptionMode = System.Web.UI.ViewStateEncryptionMode.Always
            ' InitializeCulture runs before any control is created, so culture settings are in
            ' place when the controls are built.
            InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(BuildDocumentStart())
            parser.AddParsedSubObject(BuildHead1())
            parser.AddParsedSubObject(BuildBodyStart())
            parser.AddParsedSubObject(BuildForm1())
            parser.AddParsedSubObject(BuildDocumentEnd())
        End Sub

        ''' <summary>
        ''' The base call must come first because it prepares the page before children are added;
        ''' the tree is then built and the shared dependency list is attached to this instance.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            AddWrappedFileDependencies(fileDependencies)
        End Sub

        ''' <summary>
        ''' Fixed value the framework uses to identify this page type, for example when checking
        ''' view state; it must stay stable between requests.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1771511995
        End Function

        ''' <summary>
        ''' Passes the request straight to the base page, which runs the full page lifecycle,
        ''' including FrameworkInitialize.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
