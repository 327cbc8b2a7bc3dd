Option Strict On
Option Explicit On

Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports Telerik.Web.UI

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class passwords_shared_viewpendingaccessrequests_aspx
        Inherits Global.passwords_shared_viewpendingaccessrequests
        Implements System.Web.SessionState.IRequiresSessionState

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/passwords/shared/viewpendingaccessrequests.aspx"
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            Request.ValidateInput()
        End Sub

        Public Overrides Function GetTypeHashCode() As Integer
            Return 1002899787
        End Function

        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

        Private Sub BuildControlTree(ByVal target As passwords_shared_viewpendingaccessrequests_aspx)
            target.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            InitializeCulture()
            Dim parser As IParserAccessor = target
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(BuildHead())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(BuildForm())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        Private Function BuildHead() As HtmlControls.HtmlHead
            Dim pageHead As New HtmlControls.HtmlHead("head")
            Head1 = pageHead
            pageHead.ID = "Head1"
            Dim parser As IParserAccessor = pageHead
            parser.AddParsedSubObject(BuildStyleSheetLink("~/App_Themes/stylesheet-8000.css"))
            parser.AddParsedSubObject(BuildStyleSheetLink("~/App_Themes/Menu.Metro.css"))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-3.4.1.min.js""></script>" & vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/cs_library-8806.min.js""></script>" & vbCrLf & vbCrLf))
            parser.AddParsedSubObject(New HtmlControls.HtmlTitle())

            Dim headLiteral As New WebControls.Literal()
            litHead = headLiteral
            headLiteral.ID = "litHead"
            parser.AddParsedSubObject(headLiteral)

            Dim skinBlock As New RadCodeBlock()
            skinBlock.SetRenderMethodDelegate(AddressOf RenderSkinBlock)
            parser.AddParsedSubObject(skinBlock)

            Dim scriptBlock As New RadCodeBlock()
            RadCodeBlock1 = scriptBlock
            scriptBlock.ID = "RadCodeBlock1"
            scriptBlock.SetRenderMethodDelegate(AddressOf RenderRadCodeBlock1)
            parser.AddParsedSubObject(scriptBlock)
            Return pageHead
        End Function

        Private Function BuildStyleSheetLink(ByVal href As String) As HtmlControls.HtmlLink
            Dim styleLink As New HtmlControls.HtmlLink()
            styleLink.Href = href
            DirectCast(styleLink, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(styleLink, IAttributeAccessor).SetAttribute("type", "text/css")
            Return styleLink
        End Function

        Private Sub RenderSkinBlock(ByVal output As HtmlTextWriter, ByVal container As Control)
            output.Write(Telerik.Web.SkinRegistrar.GetWebResourceUrl(Me.Page, GetType(RadGrid), "Telerik.Web.UI.Skins.Metro.Common.radActionsSprite.png"))
        End Sub

        Private Sub RenderRadCodeBlock1(ByVal output As HtmlTextWriter, ByVal container As Control)
            output.Write(vbCrLf & "        <script type=""text/javascript"">" & vbCrLf & vbCrLf &
                "            var currentRowIndex = 0;" & vbCrLf &
                "            var buttonThatFiredDialog;" & vbCrLf & vbCrLf &
                "            function openAccessRequestPopupEvent() { openAccessRequestPopup(0); }" & vbCrLf & vbCrLf &
                "            function onGridMenuClicked(menu, args) {" & vbCrLf &
                "                var item = args.get_item();" & vbCrLf &
                "                " & vbCrLf &
                "                if (item.get_value() != ""RootMenu"") {" & vbCrLf &
                "                    currentRowIndex = menu.get_element().closest(""tr"").sectionRowIndex;" & vbCrLf &
                "                    var grid = $find(""")
            output.Write(RadGrid2.ClientID)
            output.Write(""");" & vbCrLf &
                "                    var masterTable = grid.get_masterTableView();" & vbCrLf &
                "                    var currentRow = masterTable.get_dataItems()[currentRowIndex];" & vbCrLf & vbCrLf &
                "                    var accessRequestIDs = [];" & vbCrLf &
                "                    accessRequestIDs.push(masterTable.getCellByColumnUniqueName(currentRow, ""AccessRequestID"").innerHTML);" & vbCrLf & vbCrLf &
                "                    removeItems(accessRequestIDs);" & vbCrLf &
                "                }" & vbCrLf &
                "            }" & vbCrLf & vbCrLf &
                "        </script>" & vbCrLf & "    ")
        End Sub

        Private Function BuildForm() As HtmlControls.HtmlForm
            Dim pageForm As New HtmlControls.HtmlForm()
            form1 = pageForm
            pageForm.ID = "form1"
            Dim parser As IParserAccessor = pageForm
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(BuildScriptManager())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(BuildAjaxManager())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "     <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf & "        "))
            parser.AddParsedSubObject(BuildMainPanel())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    "))
            parser.AddParsedSubObject(BuildPopUpMessage())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return pageForm
        End Function

        Private Function BuildScriptManager() As RadScriptManager
            Dim scriptManager As New RadScriptManager()
            RadScriptManager1 = scriptManager
            scriptManager.ID = "RadScriptManager1"
            scriptManager.AsyncPostBackTimeout = 3600
            Return scriptManager
        End Function

        Private Function BuildAjaxManager() As RadAjaxManager
            Dim ajaxManager As New RadAjaxManager()
            RadAjaxManager1 = ajaxManager
            ajaxManager.ApplyStyleSheetSkin(Me)
            ajaxManager.ID = "RadAjaxManager1"
            DirectCast(ajaxManager, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")

            Dim managerSetting As New AjaxSetting()
            managerSetting.AjaxControlID = "RadAjaxManager1"
            Dim managerUpdated As New AjaxUpdatedControl()
            managerUpdated.ControlID = "RadGrid1"
            managerUpdated.UpdatePanelRenderMode = UpdatePanelRenderMode.Inline
            managerSetting.UpdatedControls.Add(managerUpdated)
            ajaxManager.AjaxSettings.Add(managerSetting)

            Dim gridSetting As New AjaxSetting()
            gridSetting.AjaxControlID = "RadGrid1"
            Dim gridUpdated As New AjaxUpdatedControl()
            gridUpdated.ControlID = "RadGrid1"
            gridSetting.UpdatedControls.Add(gridUpdated)
            ajaxManager.AjaxSettings.Add(gridSetting)
            Return ajaxManager
        End Function

        Private Function BuildMainPanel() As RadAjaxPanel
            Dim panel As New RadAjaxPanel()
            MainPanel = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "MainPanel"
            panel.Width = New WebControls.Unit(100, WebControls.UnitType.Percentage)
            panel.Height = New WebControls.Unit(100, WebControls.UnitType.Percentage)
            panel.CssClass = "mainPanel"
            DirectCast(panel, IAttributeAccessor).SetAttribute("style", "overflow: auto;")

            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf & "            <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf & "         <div class=""title"">"))
            Image2 = BuildTitleImage("Image2", "~/images/black-request-access-16.png", WebControls.ImageAlign.Baseline, Nothing)
            parser.AddParsedSubObject(Image2)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;Pending Access Requests</div> " & vbCrLf & "    <div class=""line"" style=""width: 250px;""></div>  " & vbCrLf & "       Below is a list of Pending Access Requests that you are either responsible for processing, or they're your access requests waiting for approval. <br /><br />" & vbCrLf & "       " & vbCrLf & "    <div class=""title"" style=""font-size: 16px;"">"))
            Image3 = BuildTitleImage("Image3", "~/images/black-checkbox-16.png", WebControls.ImageAlign.NotSet, "margin-bottom: -2px;")
            parser.AddParsedSubObject(Image3)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;Access Requests For Me To Approve</div>" & vbCrLf & "    "))
            parser.AddParsedSubObject(BuildRadGrid1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    <br /><br />" & vbCrLf & vbCrLf & "    <div class=""title"" style=""font-size: 16px;"">"))
            Image1 = BuildTitleImage("Image1", "~/images/black-feature-access-16.png", WebControls.ImageAlign.NotSet, "margin-bottom: -2px;")
            parser.AddParsedSubObject(Image1)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;My Pending Access Requests</div>" & vbCrLf & "    "))
            parser.AddParsedSubObject(BuildRadGrid2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "            </div>" & vbCrLf & "        "))
            Return panel
        End Function

        Private Function BuildTitleImage(ByVal imageId As String, ByVal imageUrl As String, ByVal align As WebControls.ImageAlign, ByVal imageStyle As String) As WebControls.Image
            Dim titleImage As New WebControls.Image()
            titleImage.ApplyStyleSheetSkin(Me)
            titleImage.ID = imageId
            titleImage.ImageUrl = imageUrl
            titleImage.ImageAlign = align
            If imageStyle IsNot Nothing Then
                DirectCast(titleImage, IAttributeAccessor).SetAttribute("style", imageStyle)
            End If
            Return titleImage
        End Function

        Private Function BuildPopUpMessage() As HtmlControls.HtmlGenericControl
            Dim message As New HtmlControls.HtmlGenericControl("div")
            PopUpMessage = message
            message.ID = "PopUpMessage"
            DirectCast(message, IAttributeAccessor).SetAttribute("class", "popupmessage")
            Return message
        End Function

        Private Function BuildGrid(ByVal gridId As String) As RadGrid
            Dim grid As New RadGrid()
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = gridId
            grid.AllowPaging = True
            grid.AllowSorting = True
            grid.Skin = "Metro"
            grid.AutoGenerateColumns = False
            DirectCast(grid, IAttributeAccessor).SetAttribute("AllowColumnResize", "True")
            grid.ShowStatusBar = True
            grid.EnableLinqExpressions = False
            grid.PageSize = 10
            grid.PagerStyle.Mode = GridPagerMode.Advanced
            grid.MasterTableView.DataKeyNames = New String() {"AccessRequestID"}
            grid.MasterTableView.ClientDataKeyNames = New String() {"AccessRequestID"}
            Return grid
        End Function

        Private Sub ApplyGridSettings(ByVal grid As RadGrid)
            grid.GroupingSettings.CaseSensitive = False
            grid.ClientSettings.AllowColumnsReorder = False
            grid.ClientSettings.EnableRowHoverStyle = True
            grid.ClientSettings.Selecting.AllowRowSelect = False
            grid.ClientSettings.Resizing.AllowResizeToFit = True
            grid.ClientSettings.Resizing.AllowColumnResize = True
            grid.ClientSettings.Resizing.AllowRowResize = False
            grid.ClientSettings.Resizing.ResizeGridOnColumnResize = False
            grid.ClientSettings.Resizing.ClipCellContentOnResize = False
            grid.ClientSettings.Resizing.EnableRealTimeResize = False
            grid.FilterMenu.Skin = "Metro"
            grid.FilterMenu.EnableTheming = True
            grid.FilterMenu.CollapseAnimation.Type = AnimationType.OutQuint
            grid.FilterMenu.CollapseAnimation.Duration = 200
        End Sub

        Private Function BuildRadGrid1() As RadGrid
            Dim grid As RadGrid = BuildGrid("RadGrid1")
            RadGrid1 = grid
            Dim columns As GridColumnCollection = grid.MasterTableView.Columns
            columns.Add(BuildAccessRequestIdColumn())
            columns.Add(BuildAccessDateColumn())
            columns.Add(BuildUserIdColumn())
            columns.Add(BuildRequestTypeColumn())
            columns.Add(BuildPasswordListColumn())
            columns.Add(BuildTextColumn("Title", "Title"))
            columns.Add(BuildTextColumn("PasswordUserName", "UserName"))
            columns.Add(BuildTextColumn("Description", "Description"))
            columns.Add(BuildTextColumn("Reason", "Reason"))
            columns.Add(BuildCenteredColumn("Permissions", "Permissions", 80))
            columns.Add(BuildCenteredColumn("NoApprovers", "No. of Approvers", 145))
            columns.Add(BuildCenteredColumn("ApprovalCount", "Approval Count", 110))
            columns.Add(BuildAccessPeriodColumn("AccessCommencesAt", "Commences At"))
            columns.Add(BuildAccessPeriodColumn("AccessExpiresAt", "Expires At"))
            ApplyGridSettings(grid)
            Return grid
        End Function

        Private Function BuildRadGrid2() As RadGrid
            Dim grid As RadGrid = BuildGrid("RadGrid2")
            RadGrid2 = grid
            Dim columns As GridColumnCollection = grid.MasterTableView.Columns
            columns.Add(BuildAccessRequestIdColumn())
            columns.Add(BuildActionsColumn())
            columns.Add(BuildAccessDateColumn())
            columns.Add(BuildRequestTypeColumn())
            columns.Add(BuildPasswordListColumn())
            columns.Add(BuildTextColumn("Title", "Title"))
            columns.Add(BuildTextColumn("PasswordUserName", "UserName"))
            columns.Add(BuildTextColumn("Description", "Description"))
            columns.Add(BuildTextColumn("Reason", "Reason"))
            columns.Add(BuildCenteredColumn("Permissions", "Permissions", 80))
            columns.Add(BuildCenteredColumn("NoApprovers", "No. of Approvers", 145))
            columns.Add(BuildCenteredColumn("ApprovalCount", "Approval Count", 110))
            columns.Add(BuildAccessPeriodColumn("AccessCommencesAt", "Commences At"))
            columns.Add(BuildAccessPeriodColumn("AccessExpiresAt", "Expires At"))
            ApplyGridSettings(grid)
            Return grid
        End Function

        Private Function BuildAccessRequestIdColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(AddressOf BuildAccessRequestIdTemplate, Nothing)
            column.DataField = "AccessRequestID"
            column.UniqueName = "AccessRequestID"
            column.SortExpression = "AccessRequestID"
            column.HeaderText = "AccessRequestID"
            column.DataType = GetType(Integer)
            column.Visible = False
            Return column
        End Function

        Private Sub BuildAccessRequestIdTemplate(ByVal container As Control)
            Dim boundText As New DataBoundLiteralControl(1, 1)
            boundText.TemplateControl = Me
            boundText.SetStaticString(0, vbCrLf & "                ")
            AddHandler boundText.DataBinding, AddressOf BindAccessRequestId
            DirectCast(container, IParserAccessor).AddParsedSubObject(boundText)
        End Sub

        Private Sub BindAccessRequestId(ByVal sender As Object, ByVal e As EventArgs)
            Dim boundText As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            boundText.SetDataBoundString(0, Convert.ToString(Eval("AccessRequestID"), CultureInfo.CurrentCulture))
        End Sub

        Private Function BuildAccessDateColumn() As GridDateTimeColumn
            Dim column As New GridDateTimeColumn()
            column.DataField = "AccessDate"
            column.HeaderText = "Date"
            column.SortExpression = "AccessDate"
            column.UniqueName = "AccessDate"
            column.DataType = GetType(DateTime)
            column.ItemStyle.Width = New WebControls.Unit(175, WebControls.UnitType.Pixel)
            column.HeaderStyle.Width = New WebControls.Unit(175, WebControls.UnitType.Pixel)
            column.FilterControlWidth = New WebControls.Unit(140, WebControls.UnitType.Pixel)
            column.AutoPostBackOnFilter = False
            Return column
        End Function

        Private Function BuildAccessPeriodColumn(ByVal fieldName As String, ByVal columnHeader As String) As GridDateTimeColumn
            Dim column As New GridDateTimeColumn()
            column.DataField = fieldName
            column.HeaderText = columnHeader
            column.SortExpression = fieldName
            column.UniqueName = fieldName
            column.DataType = GetType(DateTime)
            column.ItemStyle.Width = New WebControls.Unit(160, WebControls.UnitType.Pixel)
            column.HeaderStyle.Width = New WebControls.Unit(160, WebControls.UnitType.Pixel)
            column.FilterControlWidth = New WebControls.Unit(110, WebControls.UnitType.Pixel)
            column.Reorderable = False
            column.AutoPostBackOnFilter = False
            column.CurrentFilterFunction = GridKnownFunction.Contains
            Return column
        End Function

        Private Function BuildUserIdColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(AddressOf BuildUserIdTemplate, Nothing)
            column.DataField = "UserID"
            column.UniqueName = "UserID"
            column.SortExpression = "UserID"
            column.HeaderText = "User Requesting Access"
            column.DataType = GetType(String)
            column.AutoPostBackOnFilter = True
            Return column
        End Function

        Private Sub BuildUserIdTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildTemplateWhitespace(vbCrLf & "            "))

            Dim requestLink As New WebControls.LinkButton()
            requestLink.TemplateControl = Me
            requestLink.ApplyStyleSheetSkin(Me)
            requestLink.ID = "LinkButton1"
            requestLink.CssClass = "GridHyperlink"
            requestLink.CommandName = "ProcessAccessRequest"
            DirectCast(requestLink, IParserAccessor).AddParsedSubObject(BuildEncodedText("UserID"))
            AddHandler requestLink.DataBinding, AddressOf BindRequestLink
            parser.AddParsedSubObject(requestLink)

            parser.AddParsedSubObject(BuildTemplateWhitespace(vbCrLf & "        "))
        End Sub

        Private Sub BindRequestLink(ByVal sender As Object, ByVal e As EventArgs)
            Dim requestLink As WebControls.LinkButton = DirectCast(sender, WebControls.LinkButton)
            requestLink.CommandArgument = Convert.ToString(String.Format("{0}¿{1}", Eval("AccessRequestID"), HttpUtility.HtmlEncode(Eval("PasswordID"))), CultureInfo.CurrentCulture)
        End Sub

        Private Function BuildRequestTypeColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(AddressOf BuildRequestTypeTemplate, Nothing)
            column.UniqueName = "RequestType"
            column.DataField = "RequestType"
            column.SortExpression = "RequestType"
            column.HeaderText = "Request Type"
            column.HeaderStyle.HorizontalAlign = WebControls.HorizontalAlign.Left
            column.ItemStyle.HorizontalAlign = WebControls.HorizontalAlign.Left
            column.AutoPostBackOnFilter = True
            Return column
        End Function

        Private Sub BuildRequestTypeTemplate(ByVal container As Control)
            DirectCast(container, IParserAccessor).AddParsedSubObject(BuildPaddedEncodedText("RequestType"))
        End Sub

        Private Function BuildPasswordListColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(AddressOf BuildPasswordListTemplate, Nothing)
            column.UniqueName = "PasswordList"
            column.DataField = "PasswordList"
            column.SortExpression = "PasswordList"
            column.HeaderText = "Password List"
            column.HeaderStyle.HorizontalAlign = WebControls.HorizontalAlign.Left
            column.ItemStyle.HorizontalAlign = WebControls.HorizontalAlign.Left
            column.AutoPostBackOnFilter = True
            Return column
        End Function

        Private Sub BuildPasswordListTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildTemplateWhitespace(vbCrLf & "            "))

            Dim listImage As New WebControls.Image()
            listImage.TemplateControl = Me
            listImage.ApplyStyleSheetSkin(Me)
            listImage.ID = "PasswordListImage"
            listImage.BorderWidth = New WebControls.Unit(0, WebControls.UnitType.Pixel)
            DirectCast(listImage, IAttributeAccessor).SetAttribute("Style", "vertical-align: middle; width: 12px; height: 12px;")
            AddHandler listImage.DataBinding, AddressOf BindPasswordListImage
            parser.AddParsedSubObject(listImage)

            parser.AddParsedSubObject(BuildPaddedEncodedText("TreePath"))
        End Sub

        Private Sub BindPasswordListImage(ByVal sender As Object, ByVal e As EventArgs)
            Dim listImage As WebControls.Image = DirectCast(sender, WebControls.Image)
            Dim item As GridItem = DirectCast(listImage.BindingContainer, GridItem)
            listImage.ImageUrl = Convert.ToString(IIf(HttpUtility.HtmlEncode(DataBinder.Eval(item.DataItem, "ImageFileName").ToString()) <> "", "~/images/lookupimages/" & HttpUtility.HtmlEncode(DataBinder.Eval(item.DataItem, "ImageFileName").ToString()), "~/images/bullet_key.png"), CultureInfo.CurrentCulture)
        End Sub

        Private Function BuildTextColumn(ByVal fieldName As String, ByVal columnHeader As String) As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(Sub(container As Control) DirectCast(container, IParserAccessor).AddParsedSubObject(BuildEncodedText(fieldName)), Nothing)
            column.DataField = fieldName
            column.UniqueName = fieldName
            column.SortExpression = fieldName
            column.HeaderText = columnHeader
            column.DataType = GetType(String)
            column.AutoPostBackOnFilter = True
            Return column
        End Function

        Private Function BuildCenteredColumn(ByVal fieldName As String, ByVal columnHeader As String, ByVal headerWidth As Double) As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(Sub(container As Control) DirectCast(container, IParserAccessor).AddParsedSubObject(BuildEncodedText(fieldName)), Nothing)
            column.DataField = fieldName
            column.UniqueName = fieldName
            column.SortExpression = fieldName
            column.HeaderText = columnHeader
            column.DataType = GetType(String)
            column.HeaderStyle.HorizontalAlign = WebControls.HorizontalAlign.Center
            column.ItemStyle.HorizontalAlign = WebControls.HorizontalAlign.Center
            column.HeaderStyle.Width = New WebControls.Unit(headerWidth, WebControls.UnitType.Pixel)
            column.Reorderable = False
            Return column
        End Function

        Private Function BuildActionsColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(AddressOf BuildActionsTemplate, Nothing)
            column.UniqueName = "ActionsColumn"
            column.HeaderText = "Actions"
            column.AllowFiltering = False
            column.HeaderStyle.HorizontalAlign = WebControls.HorizontalAlign.Center
            column.ItemStyle.HorizontalAlign = WebControls.HorizontalAlign.Left
            column.HeaderStyle.Width = New WebControls.Unit(60, WebControls.UnitType.Pixel)
            column.ItemStyle.Width = New WebControls.Unit(60, WebControls.UnitType.Pixel)
            Return column
        End Function

        Private Sub BuildActionsTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildTemplateWhitespace(vbCrLf & "        "))
            parser.AddParsedSubObject(BuildActionsMenu())
            parser.AddParsedSubObject(BuildTemplateWhitespace(vbCrLf & "                    "))
        End Sub

        Private Function BuildActionsMenu() As RadMenu
            Dim actionsMenu As New RadMenu()
            actionsMenu.TemplateControl = Me
            actionsMenu.ApplyStyleSheetSkin(Me)
            actionsMenu.ID = "RadMenu2"
            actionsMenu.Skin = "Metro"
            DirectCast(actionsMenu, IAttributeAccessor).SetAttribute("style", "padding-left: 15px; z-index: 10;")
            actionsMenu.OnClientItemClicking = "onGridMenuClicked"
            actionsMenu.BorderColor = System.Drawing.Color.Transparent
            actionsMenu.BackColor = System.Drawing.Color.Transparent
            actionsMenu.ForeColor = System.Drawing.Color.Transparent
            actionsMenu.ClickToOpen = True
            actionsMenu.ExpandAnimation.Duration = 1
            actionsMenu.CollapseAnimation.Duration = 1

            Dim rootItem As New RadMenuItem()
            rootItem.ApplyStyleSheetSkin(Me)
            rootItem.GroupSettings.OffsetY = 2
            rootItem.GroupSettings.OffsetX = 1
            rootItem.PostBack = False
            DirectCast(rootItem, IAttributeAccessor).SetAttribute("style", "height:18px; margin-top: -2px; cursor: pointer;")
            rootItem.ImageUrl = "~/images/action3.png"
            rootItem.HoveredImageUrl = "~/images/action3_hover.png"
            rootItem.ExpandedImageUrl = "~/images/action3_expanded.png"
            rootItem.Value = "RootMenu"

            Dim deleteItem As New RadMenuItem()
            deleteItem.ApplyStyleSheetSkin(Me)
            deleteItem.FocusedCssClass = "BaseColor"
            deleteItem.Text = "Delete"
            deleteItem.ImageUrl = "~/images/black-delete-16.png"
            DirectCast(deleteItem, IAttributeAccessor).SetAttribute("style", "cursor: pointer;")
            rootItem.Items.Add(deleteItem)

            actionsMenu.Items.Add(rootItem)
            AddHandler actionsMenu.ItemClick, AddressOf RadMenu2_ItemClick
            Return actionsMenu
        End Function

        Private Function BuildTemplateWhitespace(ByVal text As String) As LiteralControl
            Dim whitespace As New LiteralControl(text)
            whitespace.TemplateControl = Me
            Return whitespace
        End Function

        Private Function BuildEncodedText(ByVal fieldName As String) As DataBoundLiteralControl
            Dim boundText As New DataBoundLiteralControl(1, 1)
            boundText.TemplateControl = Me
            AddHandler boundText.DataBinding, Sub(sender As Object, e As EventArgs) BindEncodedField(sender, fieldName)
            Return boundText
        End Function

        Private Function BuildPaddedEncodedText(ByVal fieldName As String) As DataBoundLiteralControl
            Dim boundText As New DataBoundLiteralControl(2, 1)
            boundText.TemplateControl = Me
            boundText.SetStaticString(0, vbCrLf & "            ")
            boundText.SetStaticString(1, vbCrLf & "            ")
            AddHandler boundText.DataBinding, Sub(sender As Object, e As EventArgs) BindEncodedField(sender, fieldName)
            Return boundText
        End Function

        Private Sub BindEncodedField(ByVal sender As Object, ByVal fieldName As String)
            Dim boundText As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            boundText.SetDataBoundString(0, Convert.ToString(HttpUtility.HtmlEncode(Eval(fieldName)), CultureInfo.CurrentCulture))
        End Sub

    End Class

End Namespace
