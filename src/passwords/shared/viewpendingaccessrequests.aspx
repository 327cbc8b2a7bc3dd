<%@ Page Language="VB" AutoEventWireup="false" CodeFile="viewpendingaccessrequests.aspx.vb" Inherits="passwords_shared_viewpendingaccessrequests" ViewStateEncryptionMode="Always" %>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
    <link href="~/App_Themes/stylesheet-8000.css" rel="stylesheet" type="text/css" />
    <link href="~/App_Themes/Menu.Metro.css" rel="stylesheet" type="text/css" />
<script type="text/javascript" src="/App_JScript/jquery-3.4.1.min.js"></script>
<script type="text/javascript" src="/App_JScript/cs_library-8806.min.js"></script>

    <title></title>
    <asp:Literal ID="litHead" runat="server"></asp:Literal>

    <telerik:RadCodeBlock runat="server"><%= Telerik.Web.SkinRegistrar.GetWebResourceUrl(Page, GetType(Telerik.Web.UI.RadGrid), "Telerik.Web.UI.Skins.Metro.Common.radActionsSprite.png") %></telerik:RadCodeBlock>

    <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">
        <script type="text/javascript">

            var currentRowIndex = 0;
            var buttonThatFiredDialog;

            function openAccessRequestPopupEvent() { openAccessRequestPopup(0); }

            function onGridMenuClicked(menu, args) {
                var item = args.get_item();
                
                if (item.get_value() != "RootMenu") {
                    currentRowIndex = menu.get_element().closest("tr").sectionRowIndex;
                    var grid = $find("<%=RadGrid2.ClientID %>");
                    var masterTable = grid.get_masterTableView();
                    var currentRow = masterTable.get_dataItems()[currentRowIndex];

                    var accessRequestIDs = [];
                    accessRequestIDs.push(masterTable.getCellByColumnUniqueName(currentRow, "AccessRequestID").innerHTML);

                    removeItems(accessRequestIDs);
                }
            }

        </script>
    </telerik:RadCodeBlock>
</head>
<body>
    <form id="form1" runat="server">
    <telerik:RadScriptManager ID="RadScriptManager1" runat="server" AsyncPostBackTimeout="3600"></telerik:RadScriptManager>
    <telerik:RadAjaxManager ID="RadAjaxManager1" AsyncPostBackTimeout="3600" runat="server" >
        <AjaxSettings>
            <telerik:AjaxSetting AjaxControlID="RadAjaxManager1">
                <UpdatedControls>
                    <telerik:AjaxUpdatedControl ControlID="RadGrid1" UpdatePanelRenderMode="inline" />
                </UpdatedControls>
            </telerik:AjaxSetting>

            <telerik:AjaxSetting AjaxControlID="RadGrid1">
                <UpdatedControls>
                    <telerik:AjaxUpdatedControl ControlID="RadGrid1" />
                </UpdatedControls>
            </telerik:AjaxSetting>

        </AjaxSettings>
    </telerik:RadAjaxManager>
     <div id="outerPageContainer" class="outerPageContainer">
        <telerik:RadAjaxPanel ID="MainPanel" runat="server" Width="100%" Height="100%" CssClass="mainPanel" style="overflow: auto;">
        <div id="innerPageContainer" class="innerPageContainer" style="overflow: visible;">
            <div id="paddingContainer" class="paddingContainer">
         <div class="title"><asp:Image ID="Image2" ImageUrl="~/images/black-request-access-16.png" ImageAlign="Baseline" runat="server" ApplyStyleSheetSkin="true" />&nbsp;Pending Access Requests</div> 
    <div class="line" style="width: 250px;"></div>  
       Below is a list of Pending Access Requests that you are either responsible for processing, or they're your access requests waiting for approval. <br /><br />
       
    <div class="title" style="font-size: 16px;"><asp:Image ID="Image3" ImageUrl="~/images/black-checkbox-16.png" ImageAlign="NotSet" style="margin-bottom: -2px;" runat="server" ApplyStyleSheetSkin="true" />&nbsp;Access Requests For Me To Approve</div>
    <telerik:RadGrid ID="RadGrid1" runat="server" AllowPaging="true" AllowSorting ="true" Skin="Metro" EnableLinqExpressions="false" 
            ShowStatusBar="true" AutoGenerateColumns="False" PageSize="10" PagerStyle-Mode="Advanced" ApplyStyleSheetSkin="true" 
            AllowColumnResize="True" > 
        <MasterTableView DataKeyNames="AccessRequestID" ClientDataKeyNames="AccessRequestID">
            <Columns>
                <telerik:GridTemplateColumn DataField="AccessRequestID" UniqueName="AccessRequestID" SortExpression="AccessRequestID" Visible="false" HeaderText="AccessRequestID" DataType="System.Int32">
                    <ItemTemplate>
                <%#Eval("AccessRequestID")%>
                    </ItemTemplate>
                </telerik:GridTemplateColumn>
                <telerik:GridDateTimeColumn DataField="AccessDate" HeaderText="Date" SortExpression="AccessDate" UniqueName="AccessDate" DataType="System.DateTime" 
                                            ItemStyle-Width="175px" HeaderStyle-Width="175px" FilterControlWidth="140px" AutoPostBackOnFilter ="false"></telerik:GridDateTimeColumn>  
                <telerik:GridTemplateColumn DataField="UserID" UniqueName="UserID" SortExpression="UserID" HeaderText="User Requesting Access" DataType="System.String" AutoPostBackOnFilter="true">
                    <ItemTemplate >
                        <asp:LinkButton ID="LinkButton1" runat="server" CssClass="GridHyperlink" ApplyStyleSheetSkin="true" CommandName="ProcessAccessRequest"
                            CommandArgument='<%# Convert.ToString(String.Format("{0}¿{1}", Eval("AccessRequestID"), HttpUtility.HtmlEncode(Eval("PasswordID")))) %>' ><%# HttpUtility.HtmlEncode(Eval("UserID"))%></asp:LinkButton>
                                        
                    </ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn UniqueName="RequestType" DataField="RequestType" SortExpression="RequestType" HeaderText="Request Type" AutoPostBackOnFilter="true" 
                                    HeaderStyle-HorizontalAlign="Left" ItemStyle-HorizontalAlign="Left">
                    <ItemTemplate>
            <%# HttpUtility.HtmlEncode(Eval("RequestType")) %>
            </ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="PasswordList" UniqueName="PasswordList" SortExpression="PasswordList" HeaderText="Password List" 
                                            HeaderStyle-HorizontalAlign="Left" ItemStyle-HorizontalAlign="Left"  AutoPostBackOnFilter="true">
                    <ItemTemplate>
            <asp:Image ID="PasswordListImage" BorderWidth="0" Style="vertical-align: middle; width: 12px; height: 12px;" runat="server" ApplyStyleSheetSkin="True" ImageUrl='<%# Convert.ToString(IIf(HttpUtility.HtmlEncode(DataBinder.Eval(Container.DataItem, "ImageFileName").ToString) = "", "~/images/bullet_key.png", "~/images/lookupimages/" + HttpUtility.HtmlEncode(DataBinder.Eval(Container.DataItem, "ImageFileName").ToString))) %>' />
            <%#HttpUtility.HtmlEncode(Eval("TreePath")) %>
            </ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="Title" UniqueName="Title" SortExpression="Title" HeaderText="Title" DataType="System.String" AutoPostBackOnFilter="true">
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("Title"))%></ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="PasswordUserName" UniqueName="PasswordUserName" SortExpression="PasswordUserName" HeaderText="UserName" DataType="System.String" AutoPostBackOnFilter="true">
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("PasswordUserName"))%></ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="Description" UniqueName="Description" SortExpression="Description" HeaderText="Description" DataType="System.String" AutoPostBackOnFilter="true">
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("Description"))%></ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="Reason" UniqueName="Reason" SortExpression="Reason" HeaderText="Reason" DataType="System.String" AutoPostBackOnFilter="true">
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("Reason"))%></ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="Permissions" UniqueName="Permissions" SortExpression="Permissions" HeaderText="Permissions" DataType="System.String"
                    HeaderStyle-Width="80px" Reorderable="false" HeaderStyle-HorizontalAlign="Center" ItemStyle-HorizontalAlign="Center" >
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("Permissions"))%></ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="NoApprovers" UniqueName="NoApprovers" SortExpression="NoApprovers" HeaderText="No. of Approvers" DataType="System.String"
                    HeaderStyle-Width="145px" Reorderable="false" HeaderStyle-HorizontalAlign="Center" ItemStyle-HorizontalAlign="Center" >
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("NoApprovers"))%></ItemTemplate>
                </telerik:GridTemplateColumn>
                                        
                <telerik:GridTemplateColumn DataField="ApprovalCount" UniqueName="ApprovalCount" SortExpression="ApprovalCount" HeaderText="Approval Count" DataType="System.String"
                    HeaderStyle-Width="110px" Reorderable="false" HeaderStyle-HorizontalAlign="Center" ItemStyle-HorizontalAlign="Center" >
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("ApprovalCount"))%></ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridDateTimeColumn DataField="AccessCommencesAt" HeaderText="Commences At" SortExpression="AccessCommencesAt" UniqueName="AccessCommencesAt" 
                    DataType="System.DateTime" ItemStyle-Width="160px" HeaderStyle-Width="160px" FilterControlWidth="110px" Reorderable="false" 
                    AutoPostBackOnFilter="false" CurrentFilterFunction="Contains" ></telerik:GridDateTimeColumn>  

                <telerik:GridDateTimeColumn DataField="AccessExpiresAt" HeaderText="Expires At" SortExpression="AccessExpiresAt" UniqueName="AccessExpiresAt" 
                    DataType="System.DateTime" ItemStyle-Width="160px" HeaderStyle-Width="160px" FilterControlWidth="110px" Reorderable="false" 
                    AutoPostBackOnFilter="false" CurrentFilterFunction="Contains" ></telerik:GridDateTimeColumn>  

            </Columns>
        </MasterTableView>       
         <GroupingSettings CaseSensitive="false" />
         <ClientSettings AllowColumnsReorder="false" EnableRowHoverStyle="true">
             <Selecting AllowRowSelect="false" />
             <Resizing AllowResizeToFit="True" AllowColumnResize="true" AllowRowResize="false" 
                       ResizeGridOnColumnResize="false" ClipCellContentOnResize="false" EnableRealTimeResize="false" />
             <ClientEvents >
             </ClientEvents>
         </ClientSettings>
         <FilterMenu Skin="Metro" EnableTheming="True">
             <CollapseAnimation Duration="200" Type="OutQuint" />
         </FilterMenu>  
    </telerik:RadGrid>

    <br /><br />

    <div class="title" style="font-size: 16px;"><asp:Image ID="Image1" ImageUrl="~/images/black-feature-access-16.png" style="margin-bottom: -2px;" ImageAlign="NotSet" runat="server" ApplyStyleSheetSkin="true" />&nbsp;My Pending Access Requests</div>
    <telerik:RadGrid ID="RadGrid2" runat="server" AllowPaging="true" AllowSorting ="true" Skin="Metro" EnableLinqExpressions="false" 
            ShowStatusBar="true" AutoGenerateColumns="False" PageSize="10" PagerStyle-Mode="Advanced" ApplyStyleSheetSkin="true" 
            AllowColumnResize="True" > 
        <MasterTableView DataKeyNames="AccessRequestID" ClientDataKeyNames="AccessRequestID">
            <Columns>
                <telerik:GridTemplateColumn DataField="AccessRequestID" UniqueName="AccessRequestID" SortExpression="AccessRequestID" Visible="false" HeaderText="AccessRequestID" DataType="System.Int32">
                    <ItemTemplate>
                <%#Eval("AccessRequestID")%>
                    </ItemTemplate>
                </telerik:GridTemplateColumn>
                <telerik:GridTemplateColumn UniqueName="ActionsColumn" HeaderText="Actions" AllowFiltering="false" HeaderStyle-HorizontalAlign="Center"
                    ItemStyle-HorizontalAlign="Left" HeaderStyle-Width="60px" ItemStyle-Width="60px">
                    <ItemTemplate >
        <telerik:RadMenu ID="RadMenu2" runat="server" ApplyStyleSheetSkin="true" Skin="Metro" OnClientItemClicking="onGridMenuClicked" 
                            Style="padding-left: 15px; z-index: 10;" ClickToOpen="true" BackColor="transparent" BorderColor="transparent" ForeColor="transparent" OnItemClick="RadMenu2_ItemClick" >
                            <ExpandAnimation Duration="1" />
                            <CollapseAnimation Duration="1" />
                            <Items>
                                <telerik:RadMenuItem ApplyStyleSheetSkin="true" PostBack="false" value="RootMenu" style="height:18px; margin-top: -2px; cursor: pointer;" ImageUrl="~/images/action3.png" HoveredImageUrl="~/images/action3_hover.png" ExpandedImageUrl="~/images/action3_expanded.png">
                                    <GroupSettings OffsetX="1" OffsetY="2" />
                                    <Items>
                                        <telerik:RadMenuItem ApplyStyleSheetSkin="true" Text="Delete" FocusedCssClass="BaseColor" ImageUrl="~/images/black-delete-16.png" Style="cursor: pointer;" />
                                    </Items> 
                                </telerik:RadMenuItem> 
                            </Items>
                        </telerik:RadMenu>
                    </ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridDateTimeColumn DataField="AccessDate" HeaderText="Date" SortExpression="AccessDate" UniqueName="AccessDate" DataType="System.DateTime" 
                                            ItemStyle-Width="175px" HeaderStyle-Width="175px" FilterControlWidth="140px" AutoPostBackOnFilter ="false"></telerik:GridDateTimeColumn>  

                <telerik:GridTemplateColumn UniqueName="RequestType" DataField="RequestType" SortExpression="RequestType" HeaderText="Request Type" AutoPostBackOnFilter="true" 
                                    HeaderStyle-HorizontalAlign="Left" ItemStyle-HorizontalAlign="Left">
                    <ItemTemplate>
            <%# HttpUtility.HtmlEncode(Eval("RequestType")) %>
            </ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="PasswordList" UniqueName="PasswordList" SortExpression="PasswordList" HeaderText="Password List" 
                                            HeaderStyle-HorizontalAlign="Left" ItemStyle-HorizontalAlign="Left"  AutoPostBackOnFilter="true">
                    <ItemTemplate >
            <asp:Image ID="PasswordListImage" BorderWidth="0" Style="vertical-align: middle; width: 12px; height: 12px;" runat="server" ApplyStyleSheetSkin="True" ImageUrl='<%# Convert.ToString(IIf(HttpUtility.HtmlEncode(DataBinder.Eval(Container.DataItem, "ImageFileName").ToString) = "", "~/images/bullet_key.png", "~/images/lookupimages/" + HttpUtility.HtmlEncode(DataBinder.Eval(Container.DataItem, "ImageFileName").ToString))) %>' />
            <%#HttpUtility.HtmlEncode(Eval("TreePath")) %>
            </ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="Title" UniqueName="Title" SortExpression="Title" HeaderText="Title" DataType="System.String" AutoPostBackOnFilter="true">
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("Title"))%></ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="PasswordUserName" UniqueName="PasswordUserName" SortExpression="PasswordUserName" HeaderText="UserName" DataType="System.String" AutoPostBackOnFilter="true">
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("PasswordUserName"))%></ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="Description" UniqueName="Description" SortExpression="Description" HeaderText="Description" DataType="System.String" AutoPostBackOnFilter="true">
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("Description"))%></ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="Reason" UniqueName="Reason" SortExpression="Reason" HeaderText="Reason" DataType="System.String" AutoPostBackOnFilter="true">
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("Reason"))%></ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridTemplateColumn DataField="Permissions" UniqueName="Permissions" SortExpression="Permissions" HeaderText="Permissions" DataType="System.String"
                    HeaderStyle-Width="80px" Reorderable="false" HeaderStyle-HorizontalAlign="Center" ItemStyle-HorizontalAlign="Center" >
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("Permissions"))%></ItemTemplate>
                </telerik:GridTemplateColumn>
   
                <telerik:GridTemplateColumn DataField="NoApprovers" UniqueName="NoApprovers" SortExpression="NoApprovers" HeaderText="No. of Approvers" DataType="System.String"
                    HeaderStyle-Width="145px" Reorderable="false" HeaderStyle-HorizontalAlign="Center" ItemStyle-HorizontalAlign="Center" >
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("NoApprovers"))%></ItemTemplate>
                </telerik:GridTemplateColumn>
                                        
                <telerik:GridTemplateColumn DataField="ApprovalCount" UniqueName="ApprovalCount" SortExpression="ApprovalCount" HeaderText="Approval Count" DataType="System.String"
                    HeaderStyle-Width="110px" Reorderable="false" HeaderStyle-HorizontalAlign="Center" ItemStyle-HorizontalAlign="Center" >
                    <ItemTemplate><%# HttpUtility.HtmlEncode(Eval("ApprovalCount"))%></ItemTemplate>
                </telerik:GridTemplateColumn>

                <telerik:GridDateTimeColumn DataField="AccessCommencesAt" HeaderText="Commences At" SortExpression="AccessCommencesAt" UniqueName="AccessCommencesAt" 
                    DataType="System.DateTime" ItemStyle-Width="160px" HeaderStyle-Width="160px" FilterControlWidth="110px" Reorderable="false" 
                    AutoPostBackOnFilter="false" CurrentFilterFunction="Contains" ></telerik:GridDateTimeColumn>  

                <telerik:GridDateTimeColumn DataField="AccessExpiresAt" HeaderText="Expires At" SortExpression="AccessExpiresAt" UniqueName="AccessExpiresAt" 
                    DataType="System.DateTime" ItemStyle-Width="160px" HeaderStyle-Width="160px" FilterControlWidth="110px" Reorderable="false" 
                    AutoPostBackOnFilter="false" CurrentFilterFunction="Contains" ></telerik:GridDateTimeColumn>  
            
            </Columns>
        </MasterTableView>       
         <GroupingSettings CaseSensitive="false" />
         <ClientSettings AllowColumnsReorder="false" EnableRowHoverStyle="true">
             <Selecting AllowRowSelect="false" />
             <Resizing AllowResizeToFit="True" AllowColumnResize="true" AllowRowResize="false" 
                       ResizeGridOnColumnResize="false" ClipCellContentOnResize="false" EnableRealTimeResize="false" />
             <ClientEvents >
             </ClientEvents>
         </ClientSettings>
         <FilterMenu Skin="Metro" EnableTheming="True">
             <CollapseAnimation Duration="200" Type="OutQuint" />
         </FilterMenu>  
    </telerik:RadGrid>
    </div>
            </div>
        </telerik:RadAjaxPanel>
    </div>
    <div id="PopUpMessage" runat="server" class="popupmessage"></div>
    </form>
</body>
</html>
