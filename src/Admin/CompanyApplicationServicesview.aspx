<%@ Page Language="VB" MasterPageFile="masterpage.master" CodeFile="CompanyApplicationServicesview.aspx.vb"
    Inherits="CompanyApplicationServicesview" ResponseEncoding="utf-8" %>

<asp:Content ID="Content" ContentPlaceHolderID="Content" runat="Server">
    <% If ew_Empty(CompanyApplicationServices.Export) Then %>

    <script language="JavaScript" type="text/javascript">
    <!--
        CompanyApplicationServices_view = new ew_Page("CompanyApplicationServices_view");
        CompanyApplicationServices_view.PageID = "view"; // Page ID
        CompanyApplicationServices_view.FormID = "fCompanyApplicationServicesview";
        // Form object
        var fCompanyApplicationServicesview = new ew_Form("fCompanyApplicationServicesview");
CompanyApplicationServices_view.ValidateRequired = true; // uses JavaScript validation
        //-->
    </script>

    <% End If %>
    <p class="aspnetmaker ewTitle"><%= Language.Phrase("View")%>&nbsp;<%= Language.Phrase("TblTypeTABLE")%><%= CompanyApplicationServices.TableCaption%>
&nbsp;&nbsp;<% CompanyApplicationServices_view.ExportOptions.Render("body")%>
</p>
    <% If ew_Empty(CompanyApplicationServices.Export) Then %>
    <p class="aspnetmaker">
        <a href="<%= CompanyApplicationServices_view.ListUrl%>"><%= Language.Phrase("BackToList")%></a>&nbsp;
        <%If Security.CanAdd Then%>
        <a href="<%= CompanyApplicationServices_view.AddUrl%>"><%= Language.Phrase("ViewPageAddLink")%></a>&nbsp;
        <%End If %>
        <%If Security.CanEdit Then%>
        <a href="<%= CompanyApplicationServices_view.EditUrl%>"><%= Language.Phrase("ViewPageEditLink")%></a>&nbsp;
        <%End If %>
        <%If Security.CanDelete Then%>
        <a href="<%= CompanyApplicationServices_view.DeleteUrl%>"><%= Language.Phrase("ViewPageDeleteLink")%></a>&nbsp;
        <%End If %>
        <%If Security.AllowList("CompanyApplicationServices_Archive") Then%>
        <a href="CompanyApplicationServices_Archivelist.aspx?showmaster=CompanyApplicationServices&ComAppServ_ID=<%= ew_UrlEncode(Convert.ToString(CompanyApplicationServices.ComAppServ_ID.CurrentValue)) %>"><%= Language.Phrase("ViewPageDetailLink")%><%= Language.TablePhrase("CompanyApplicationServices_Archive", "TblCaption")%>
        </a>
        &nbsp;
        <%End If %>
    <% End If%>
    </p>
    <% CompanyApplicationServices_view.ShowPageHeader()%>
    <% CompanyApplicationServices_view.ShowMessage()%>
    <p />
    <table cellspacing="0" class="ewGrid"><tr><td class="ewGridContent">
<div class="ewGridMiddlePanel">
<table cellspacing="0" class="ewTable">
<% If CompanyApplicationServices.CompanyID.Visible Then ' CompanyID %>
	<tr id="r_CompanyID"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.CompanyID.FldCaption%></td>
		<td<%= CompanyApplicationServices.CompanyID.CellAttributes%>>
<div<%= CompanyApplicationServices.CompanyID.ViewAttributes%>><%= CompanyApplicationServices.CompanyID.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.ApplicationID.Visible Then ' ApplicationID %>
	<tr id="r_ApplicationID"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.ApplicationID.FldCaption%></td>
		<td<%= CompanyApplicationServices.ApplicationID.CellAttributes%>>
<div<%= CompanyApplicationServices.ApplicationID.ViewAttributes%>><%= CompanyApplicationServices.ApplicationID.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.ApplicationServiceID.Visible Then ' ApplicationServiceID %>
	<tr id="r_ApplicationServiceID"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.ApplicationServiceID.FldCaption%></td>
		<td<%= CompanyApplicationServices.ApplicationServiceID.CellAttributes%>>
<div<%= CompanyApplicationServices.ApplicationServiceID.ViewAttributes%>><%= CompanyApplicationServices.ApplicationServiceID.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.FromDate.Visible Then ' FromDate %>
	<tr id="r_FromDate"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.FromDate.FldCaption%></td>
		<td<%= CompanyApplicationServices.FromDate.CellAttributes%>>
<div<%= CompanyApplicationServices.FromDate.ViewAttributes%>><%= CompanyApplicationServices.FromDate.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.ToDate.Visible Then ' ToDate %>
	<tr id="r_ToDate"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.ToDate.FldCaption%></td>
		<td<%= CompanyApplicationServices.ToDate.CellAttributes%>>
<div<%= CompanyApplicationServices.ToDate.ViewAttributes%>><%= CompanyApplicationServices.ToDate.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.IsActive.Visible Then ' IsActive %>
	<tr id="r_IsActive"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.IsActive.FldCaption%></td>
		<td<%= CompanyApplicationServices.IsActive.CellAttributes%>>
<% If Convert.ToString(CompanyApplicationServices.IsActive.CurrentValue) = "1" Then%>
<input type="checkbox" value="<%= CompanyApplicationServices.IsActive.ViewValue%>" checked onclick="this.form.reset();" disabled="disabled" />
<% Else%>
<input type="checkbox" value="<%= CompanyApplicationServices.IsActive.ViewValue%>" onclick="this.form.reset();" disabled="disabled" />
<% End If%>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.Price.Visible Then ' Price %>
	<tr id="r_Price"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.Price.FldCaption%></td>
		<td<%= CompanyApplicationServices.Price.CellAttributes%>>
<div<%= CompanyApplicationServices.Price.ViewAttributes%>><%= CompanyApplicationServices.Price.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.CurrencyID.Visible Then ' CurrencyID %>
	<tr id="r_CurrencyID"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.CurrencyID.FldCaption%></td>
		<td<%= CompanyApplicationServices.CurrencyID.CellAttributes%>>
<div<%= CompanyApplicationServices.CurrencyID.ViewAttributes%>><%= CompanyApplicationServices.CurrencyID.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.IsPaid.Visible Then ' IsPaid %>
	<tr id="r_IsPaid"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.IsPaid.FldCaption%></td>
		<td<%= CompanyApplicationServices.IsPaid.CellAttributes%>>
<% If Convert.ToString(CompanyApplicationServices.IsPaid.CurrentValue) = "1" Then%>
<input type="checkbox" value="<%= CompanyApplicationServices.IsPaid.ViewValue%>" checked onclick="this.form.reset();" disabled="disabled" />
<% Else%>
<input type="checkbox" value="<%= CompanyApplicationServices.IsPaid.ViewValue%>" onclick="this.form.reset();" disabled="disabled" />
<% End If%>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.PayDate.Visible Then ' PayDate %>
	<tr id="r_PayDate"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.PayDate.FldCaption%></td>
		<td<%= CompanyApplicationServices.PayDate.CellAttributes%>>
<div<%= CompanyApplicationServices.PayDate.ViewAttributes%>><%= CompanyApplicationServices.PayDate.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.zEmail.Visible Then ' zEmail %>
	<tr id="r_zEmail"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.zEmail.FldCaption%></td>
		<td<%= CompanyApplicationServices.zEmail.CellAttributes%>>
<div<%= CompanyApplicationServices.zEmail.ViewAttributes%>><%= CompanyApplicationServices.zEmail.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.Notes.Visible Then ' Notes %>
	<tr id="r_Notes"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.Notes.FldCaption%></td>
		<td<%= CompanyApplicationServices.Notes.CellAttributes%>>
<div<%= CompanyApplicationServices.Notes.ViewAttributes%>><%= CompanyApplicationServices.Notes.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.UserID_Add.Visible Then ' UserID_Add %>
	<tr id="r_UserID_Add"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.UserID_Add.FldCaption%></td>
		<td<%= CompanyApplicationServices.UserID_Add.CellAttributes%>>
<div<%= CompanyApplicationServices.UserID_Add.ViewAttributes%>><%= CompanyApplicationServices.UserID_Add.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.Date_Add.Visible Then ' Date_Add %>
	<tr id="r_Date_Add"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.Date_Add.FldCaption%></td>
		<td<%= CompanyApplicationServices.Date_Add.CellAttributes%>>
<div<%= CompanyApplicationServices.Date_Add.ViewAttributes%>><%= CompanyApplicationServices.Date_Add.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.UserID_Edit.Visible Then ' UserID_Edit %>
	<tr id="r_UserID_Edit"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.UserID_Edit.FldCaption%></td>
		<td<%= CompanyApplicationServices.UserID_Edit.CellAttributes%>>
<div<%= CompanyApplicationServices.UserID_Edit.ViewAttributes%>><%= CompanyApplicationServices.UserID_Edit.ViewValue%></div>
</td>
	</tr>
<% End If%>
<% If CompanyApplicationServices.Date_Edit.Visible Then ' Date_Edit %>
	<tr id="r_Date_Edit"<%= CompanyApplicationServices.RowAttributes%>>
		<td class="ewTableHeader"><%= CompanyApplicationServices.Date_Edit.FldCaption%></td>
		<td<%= CompanyApplicationServices.Date_Edit.CellAttributes%>>
<div<%= CompanyApplicationServices.Date_Edit.ViewAttributes%>><%= CompanyApplicationServices.Date_Edit.ViewValue%></div>
</td>
	</tr>
<% End If%>
</table>
</div>
</td></tr></table>
<p />
    <% CompanyApplicationServices_view.ShowPageFooter()%>
    <% If ew_Empty(CompanyApplicationServices.Export) Then%>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
    <% End If%>
</asp:Content>
