<%@ Page ClassName="ApplicationPhotoview" Language="VB" MasterPageFile="masterpage.master" CodeFile="ApplicationPhotoview.aspx.vb" Inherits="ApplicationPhotoview" CodePage="65001" %>
<asp:Content ContentPlaceHolderID="Content" Runat="Server">
<% If ew_Empty(ApplicationPhoto.Export) Then %>
<script type="text/javascript">
<!--
var ApplicationPhoto_view = new ew_Page("ApplicationPhoto_view");
ApplicationPhoto_view.PageID = "view"; // page ID
ApplicationPhoto_view.FormID = "fApplicationPhotoview"; // form ID
var CurrentPageID = ApplicationPhoto_view.PageID; // current page ID
ApplicationPhoto_view.FormObj = ew_GetElement(ApplicationPhoto_view.FormID);
// form elements
// Write your table-specific client startup script here, no need to add script tags.
//-->
</script>
<script language="JavaScript" type="text/javascript">
<!--

ApplicationPhoto_view.ValidateRequired = true; // uses JavaScript validation
//-->
</script>
<% End If %>
<p class="aspnetmaker ewTitle"><%=Language.Phrase("View")%>&nbsp;<%=Language.Phrase("TblTypeTABLE")%><%=ApplicationPhoto.TableCaption%>
&nbsp;&nbsp;<% ApplicationPhoto_view.ExportOptions.Render("body") %>
</p>
<% If ew_Empty(ApplicationPhoto.Export) Then %>
<p class="aspnetmaker">
<a href="<%= ApplicationPhoto_view.ListUrl %>"><%=Language.Phrase("BackToList")%></a>&nbsp;
<% If Security.CanAdd Then%>
<a href="<%= ApplicationPhoto_view.AddUrl %>"><%=Language.Phrase("ViewPageAddLink")%></a>&nbsp;
<% End If %>
<% If Security.CanEdit Then%>
<a href="<%= ApplicationPhoto_view.EditUrl %>"><%=Language.Phrase("ViewPageEditLink")%></a>&nbsp;
<% End If %>
<% If Security.CanDelete Then%>
<a href="<%= ApplicationPhoto_view.DeleteUrl %>"><%=Language.Phrase("ViewPageDeleteLink")%></a>&nbsp;
<% End If %>
<% End If %>
</p>
<% ApplicationPhoto_view.ShowPageHeader() %>
<% ApplicationPhoto_view.ShowMessage() %>
<p />
<table cellspacing="0" class="ewGrid"><tr><td class="ewGridContent">
<div class="ewGridMiddlePanel">
<table cellspacing="0" class="ewTable">
<% If ApplicationPhoto.ApplicationID.Visible Then ' ApplicationID%>
	<tr id="r_ApplicationID"<%=ApplicationPhoto.RowAttributes%>>
		<td class="ewTableHeader"><%= ApplicationPhoto.ApplicationID.FldCaption %></td>
		<td<%=ApplicationPhoto.ApplicationID.CellAttributes%>>
<div<%= ApplicationPhoto.ApplicationID.ViewAttributes %>><%= ApplicationPhoto.ApplicationID.ViewValue %></div>
</td>
	</tr>
<% End If %>
<% If ApplicationPhoto.Name_AR.Visible Then ' Name_AR%>
	<tr id="r_Name_AR"<%=ApplicationPhoto.RowAttributes%>>
		<td class="ewTableHeader"><%= ApplicationPhoto.Name_AR.FldCaption %></td>
		<td<%=ApplicationPhoto.Name_AR.CellAttributes%>>
<div<%= ApplicationPhoto.Name_AR.ViewAttributes %>><%= ApplicationPhoto.Name_AR.ViewValue %></div>
</td>
	</tr>
<% End If %>
<% If ApplicationPhoto.Name_EN.Visible Then ' Name_EN%>
	<tr id="r_Name_EN"<%=ApplicationPhoto.RowAttributes%>>
		<td class="ewTableHeader"><%= ApplicationPhoto.Name_EN.FldCaption %></td>
		<td<%=ApplicationPhoto.Name_EN.CellAttributes%>>
<div<%= ApplicationPhoto.Name_EN.ViewAttributes %>><%= ApplicationPhoto.Name_EN.ViewValue %></div>
</td>
	</tr>
<% End If %>
<% If ApplicationPhoto.Photo.Visible Then ' Photo%>
	<tr id="r_Photo"<%=ApplicationPhoto.RowAttributes%>>
		<td class="ewTableHeader"><%= ApplicationPhoto.Photo.FldCaption %></td>
		<td<%=ApplicationPhoto.Photo.CellAttributes%>>
<% If ew_NotEmpty(ApplicationPhoto.Photo.LinkAttributes) Then%>
<% If Not IsDBNull(ApplicationPhoto.Photo.Upload.DbValue) Then%>
<a<%= ApplicationPhoto.Photo.LinkAttributes %>><%= ApplicationPhoto.Photo.ViewValue %></a>
<% End If%>
<% Else %>
<% If Not IsDBNull(ApplicationPhoto.Photo.Upload.DbValue) Then%>
<%= ApplicationPhoto.Photo.ViewValue %>
<% End If%>
<% End If %>
</td>
	</tr>
<% End If %>
<% If ApplicationPhoto.Sort.Visible Then ' Sort%>
	<tr id="r_Sort"<%=ApplicationPhoto.RowAttributes%>>
		<td class="ewTableHeader"><%= ApplicationPhoto.Sort.FldCaption %></td>
		<td<%=ApplicationPhoto.Sort.CellAttributes%>>
<div<%= ApplicationPhoto.Sort.ViewAttributes %>><%= ApplicationPhoto.Sort.ViewValue %></div>
</td>
	</tr>
<% End If %>
<% If ApplicationPhoto.Show.Visible Then ' Show%>
	<tr id="r_Show"<%=ApplicationPhoto.RowAttributes%>>
		<td class="ewTableHeader"><%= ApplicationPhoto.Show.FldCaption %></td>
		<td<%=ApplicationPhoto.Show.CellAttributes%>>
<% If Convert.ToString(ApplicationPhoto.Show.CurrentValue) = "1" Then %>
<input type="checkbox" value="<%= ApplicationPhoto.Show.ViewValue %>" checked onclick="this.form.reset();" disabled="disabled" />
<% Else %>
<input type="checkbox" value="<%= ApplicationPhoto.Show.ViewValue %>" onclick="this.form.reset();" disabled="disabled" />
<% End If %></td>
	</tr>
<% End If %>
<% If ApplicationPhoto.UserID_Add.Visible Then ' UserID_Add%>
	<tr id="r_UserID_Add"<%=ApplicationPhoto.RowAttributes%>>
		<td class="ewTableHeader"><%= ApplicationPhoto.UserID_Add.FldCaption %></td>
		<td<%=ApplicationPhoto.UserID_Add.CellAttributes%>>
<div<%= ApplicationPhoto.UserID_Add.ViewAttributes %>><%= ApplicationPhoto.UserID_Add.ViewValue %></div>
</td>
	</tr>
<% End If %>
<% If ApplicationPhoto.Date_Add.Visible Then ' Date_Add%>
	<tr id="r_Date_Add"<%=ApplicationPhoto.RowAttributes%>>
		<td class="ewTableHeader"><%= ApplicationPhoto.Date_Add.FldCaption %></td>
		<td<%=ApplicationPhoto.Date_Add.CellAttributes%>>
<div<%= ApplicationPhoto.Date_Add.ViewAttributes %>><%= ApplicationPhoto.Date_Add.ViewValue %></div>
</td>
	</tr>
<% End If %>
<% If ApplicationPhoto.UserID_Edit.Visible Then ' UserID_Edit%>
	<tr id="r_UserID_Edit"<%=ApplicationPhoto.RowAttributes%>>
		<td class="ewTableHeader"><%= ApplicationPhoto.UserID_Edit.FldCaption %></td>
		<td<%=ApplicationPhoto.UserID_Edit.CellAttributes%>>
<div<%= ApplicationPhoto.UserID_Edit.ViewAttributes %>><%= ApplicationPhoto.UserID_Edit.ViewValue %></div>
</td>
	</tr>
<% End If %>
<% If ApplicationPhoto.Date_Edit.Visible Then ' Date_Edit%>
	<tr id="r_Date_Edit"<%=ApplicationPhoto.RowAttributes%>>
		<td class="ewTableHeader"><%= ApplicationPhoto.Date_Edit.FldCaption %></td>
		<td<%=ApplicationPhoto.Date_Edit.CellAttributes%>>
<div<%= ApplicationPhoto.Date_Edit.ViewAttributes %>><%= ApplicationPhoto.Date_Edit.ViewValue %></div>
</td>
	</tr>
<% End If %>
</table>
</div>
</td></tr></table>
<p />
<% ApplicationPhoto_view.ShowPageFooter() %>
<% If ew_Empty(ApplicationPhoto.Export) Then %>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
<% End If %>
</asp:Content>
