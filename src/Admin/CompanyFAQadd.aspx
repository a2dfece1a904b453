<%@ Page Language="VB" MasterPageFile="masterpage.master" CodePage="65001" Inherits="ASP.CompanyFAQadd" CodeFile="CompanyFAQadd.aspx.vb" ValidateRequest="false" %>
<%@ Import namespace="AspNetMaker9_Travel_System_Centralized" %>
<%@ Import namespace="System.Data" %>
<%@ Register Src="ewmenu.ascx" TagName="ewmenu" TagPrefix="ewmenu" %>
<asp:Content runat="server" ID="Content" ContentPlaceHolderID="Content">
<script language="JavaScript" type="text/javascript">
<!--
var CompanyFAQ_add = new ew_Form("CompanyFAQ_add");
// Validate form
CompanyFAQ_add.Validate = function(fobj) {
	if (!this.ValidateRequired)
		return true; // ignore validation
	var infix = "";
	var elm, aelm, felm, focused = false;
	var addcnt = 0;
		elm = fobj.elements["x" + infix + "_CompanyID"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%= ew_JsEncode2(CompanyFAQ.CompanyID.FldCaption) %>");
		elm = fobj.elements["x" + infix + "_FAQName_Unused"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%= ew_JsEncode2(CompanyFAQ.FAQName_Unused.FldCaption) %>");
		elm = fobj.elements["x" + infix + "_Sort"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%= ew_JsEncode2(CompanyFAQ.Sort.FldCaption) %>");
		elm = fobj.elements["x" + infix + "_Sort"];
		if (elm && elm.type != "hidden" && !ew_CheckInteger(elm.value)) // skip hidden field
			return ew_OnError(this, elm, "<%= ew_JsEncode2(CompanyFAQ.Sort.FldErrMsg) %>");
		elm = fobj.elements["x" + infix + "_ApplicationIDs"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%= ew_JsEncode2(CompanyFAQ.ApplicationIDs.FldCaption) %>");
	return true;
}
//-->
</script>
<script language="JavaScript" type="text/javascript">
<!--
CompanyFAQ_add.ValidateRequired = true; // uses JavaScript validation
//-->
</script>
<form name="fCompanyFAQadd" id="fCompanyFAQadd" action="CompanyFAQadd.aspx" method="post" onsubmit="return CompanyFAQ_add.Validate(this);">
<p><span id="ewPageCaption"><%= Language.Phrase("Add") %>&nbsp;<%= Language.Phrase("TblTypeTABLE") %><%= CompanyFAQ.TableCaption %></p>
<p class="aspnetmaker"><a href="<%= CompanyFAQ.ReturnUrl %>"><%= Language.Phrase("GoBack") %></a></p>
<%
CompanyFAQ_add.ShowPageHeader()
CompanyFAQ_add.ShowMessage()
%>
<div class="ewGrid"><table class="ewBox"><tr><td>
<table id="tbl_CompanyFAQadd" class="ewTable">
<% If CompanyFAQ.CompanyID.Visible Then ' CompanyID %>
	<tr id="r_CompanyID"<%= CompanyFAQ.RowAttributes %>>
		<td class="ewTableHeader"><%= CompanyFAQ.CompanyID.FldCaption %><%= Language.Phrase("FieldRequiredIndicator")%></td>
		<td<%= CompanyFAQ.CompanyID.CellAttributes%>><span id="el_CompanyID">
<select id="x_CompanyID" name="x_CompanyID"<%= CompanyFAQ.CompanyID.EditAttributes %>>
<% 
emptywrk = True
If ew_IsArrayList(CompanyFAQ.CompanyID.EditValue) Then
	alwrk = CompanyFAQ.CompanyID.EditValue
	For rowcntwrk = 0 to alwrk.Count - 1
		odwrk = CType(alwrk(rowcntwrk), OrderedDictionary)
		If ew_SameStr(odwrk(0), CompanyFAQ.CompanyID.CurrentValue) Then
			selwrk = " selected=""selected"""
			emptywrk = False			
		Else
			selwrk = ""
		End If
%>
<option value="<%= ew_HtmlEncode(odwrk(0)) %>"<%= selwrk %>>
<%= odwrk(1) %>
</option>
<% Next : End If %>
</select>
</span><%= CompanyFAQ.CompanyID.CustomMsg %></td>
	</tr>
<% End If %>
<% If CompanyFAQ.FAQName_Unused.Visible Then ' FAQName_Unused %>
	<tr id="r_FAQName_Unused"<%= CompanyFAQ.RowAttributes %>>
		<td class="ewTableHeader"><%= CompanyFAQ.FAQName_Unused.FldCaption %><%= Language.Phrase("FieldRequiredIndicator")%></td>
		<td<%= CompanyFAQ.FAQName_Unused.CellAttributes%>><span id="el_FAQName_Unused">
<input type="text" name="x_FAQName_Unused" id="x_FAQName_Unused" size="30" maxlength="100" value="<%= CompanyFAQ.FAQName_Unused.EditValue %>"<%= CompanyFAQ.FAQName_Unused.EditAttributes %> />
</span><%= CompanyFAQ.FAQName_Unused.CustomMsg %></td>
	</tr>
<% End If %>
<% If CompanyFAQ.Sort.Visible Then ' Sort %>
	<tr id="r_Sort"<%= CompanyFAQ.RowAttributes %>>
		<td class="ewTableHeader"><%= CompanyFAQ.Sort.FldCaption %><%= Language.Phrase("FieldRequiredIndicator")%></td>
		<td<%= CompanyFAQ.Sort.CellAttributes%>><span id="el_Sort">
<input type="text" name="x_Sort" id="x_Sort" size="30" value="<%= CompanyFAQ.Sort.EditValue %>"<%= CompanyFAQ.Sort.EditAttributes %> />
</span><%= CompanyFAQ.Sort.CustomMsg %></td>
	</tr>
<% End If %>
<% If CompanyFAQ.Show.Visible Then ' Show %>
	<tr id="r_Show"<%= CompanyFAQ.RowAttributes %>>
		<td class="ewTableHeader"><%= CompanyFAQ.Show.FldCaption %></td>
		<td<%= CompanyFAQ.Show.CellAttributes%>><span id="el_Show">
<% If ew_SameStr(CompanyFAQ.Show.CurrentValue, "1") Then
	selwrk = " checked=""checked"""
Else
	selwrk = ""
End If %>
<input type="checkbox" name="x_Show" id="x_Show" value="1"<%= selwrk %><%= CompanyFAQ.Show.EditAttributes %> />
</span><%= CompanyFAQ.Show.CustomMsg %></td>
	</tr>
<% End If %>
<% If CompanyFAQ.ApplicationIDs.Visible Then ' ApplicationIDs %>
	<tr id="r_ApplicationIDs"<%= CompanyFAQ.RowAttributes %>>
		<td class="ewTableHeader"><%= CompanyFAQ.ApplicationIDs.FldCaption %><%= Language.Phrase("FieldRequiredIndicator")%></td>
		<td<%= CompanyFAQ.ApplicationIDs.CellAttributes%>><span id="el_ApplicationIDs">
<div id="tp_x_ApplicationIDs" class="<%= "ewTemplate" %>"><input type="checkbox" name="x_ApplicationIDs" id="x_ApplicationIDs" value="{value}"<%= CompanyFAQ.ApplicationIDs.EditAttributes %> /></div>
<div id="dsl_x_ApplicationIDs" data-repeatcolumn="8" class="ewItemList">
<% 
emptywrk = True
If ew_IsArrayList(CompanyFAQ.ApplicationIDs.EditValue) Then
	alwrk = CompanyFAQ.ApplicationIDs.EditValue
	armultiwrk = Convert.ToString(CompanyFAQ.ApplicationIDs.CurrentValue).Split(",")
	For rowcntwrk = 0 to alwrk.Count - 1
		odwrk = CType(alwrk(rowcntwrk), OrderedDictionary)
		selwrk = ""
		For selcntwrk = 0 To armultiwrk.GetUpperBound(0)
			If ew_SameStr(odwrk(0), armultiwrk(selcntwrk)) Then
				selwrk = " checked=""checked"""
				emptywrk = False
				Exit For			
			End If
		Next
%><%= ew_RepeatColumnTable(alwrk.Count - 1, rowcntwrk, 8, 1) %>
<label><input type="checkbox" name="x_ApplicationIDs" id="x_ApplicationIDs" value="<%= ew_HtmlEncode(odwrk(0)) %>"<%= selwrk %><%= CompanyFAQ.ApplicationIDs.EditAttributes %> /><%= odwrk(1) %></label>
<%= ew_RepeatColumnTable(alwrk.Count - 1, rowcntwrk, 8, 2) %>
<% Next : End If %>
</div>
</span><%= CompanyFAQ.ApplicationIDs.CustomMsg %></td>
	</tr>
<% End If %>
</table>
</div>
</td></tr></table>
<p />
<%  ' Set up detail parameters
If CompanyFAQ.CurrentDetailTable = "CompanyFAQDictionary" AndAlso CompanyFAQDictionary.DetailAdd Then
%>
<br />
<%
Dim sDetailParms As String
sDetailParms = CompanyFAQDictionary.DetailParms
sDetailParms &= "&FAQID=" & ew_UrlEncode(CompanyFAQDictionary.FAQID.CurrentValue)
sDetailParms &= "&mastereventcancelled=" & IIf(CompanyFAQ.EventCancelled, "1", "0")
Server.Execute("CompanyFAQDictionarygrid.aspx?" & sDetailParms)
%>
<br />
<% End If %>
<input type="submit" name="btnAction" id="btnAction" value="<%= ew_BtnCaption(Language.Phrase("AddBtn")) %>" />
</form>
<%
CompanyFAQ_add.ShowPageFooter()
%>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
</asp:Content>
