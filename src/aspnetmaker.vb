''' <summary>
''' Base of every admin page: the request-scoped page state (connection, security, language,
''' current page and table), the table and field base classes and the shared ew_* helpers.
''' </summary>
Partial Public Class AspNetMaker9_Travel_System_Centralized
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ' Row types
    Public Const EW_ROWTYPE_VIEW As Integer = 1
    ''' <summary>
    ''' The row-type constants are compared against cTable.RowType, which each page sets before it
    ''' renders a row.
    ''' </summary>
    Public Const EW_ROWTYPE_ADD As Integer = 2
    Public Const EW_ROWTYPE_EDIT As Integer = 3
    Public Const EW_ROWTYPE_SEARCH As Integer = 4
    Public Const EW_ROWTYPE_AGGREGATEINIT As Integer = 6

    ' User level of the administrator, who has every right
    Public Const EW_USER_LEVEL_ADMIN As Integer = -1

    ' Permission bits of the UserLevelPermissions table
    Public Const EW_ALLOW_ADD As Integer = 1
    ''' <summary>
    ''' Each right is a separate bit, so a Permission value combines them with Or and a right is
    ''' tested with And. For example, 1 Or 8 Or 32 = 41 allows add, list and view but not delete or
    ''' edit.
    ''' </summary>
    Public Const EW_ALLOW_DELETE As Integer = 2
    Public Const EW_ALLOW_EDIT As Integer = 4
    Public Const EW_ALLOW_LIST As Integer = 8
    Public Const EW_ALLOW_VIEW As Integer = 32

    ''' <summary>
    ''' Session keys carry the application prefix so they stay apart from other session entries;
    ''' cTable.TableSession extends the same prefix with the table variable.
    ''' </summary>
    Public Const EW_SESSION_STATUS As String = "Travel_System_Centralized_Status"
    Public Const EW_SESSION_USER_ID As String = "Travel_System_Centralized_UserID"
    Public Const EW_SESSION_USER_NAME As String = "Travel_System_Centralized_UserName"
    Public Const EW_SESSION_USER_LEVEL As String = "Travel_System_Centralized_UserLevel"
    Public Const EW_SESSION_LAST_URL As String = "Travel_System_Centralized_LastUrl"

#Region "Request state"

    ' State that lives for one request is kept in HttpContext.Items, so nothing leaks between
    ' requests or users.
    Private Shared Property ew_Item(ByVal key As String) As Object
        Get
            ' The "ew_" prefix keeps these entries apart from other values in HttpContext.Items.
            ' Items is created fresh for each request, so an unset key reads as Nothing.
            Return HttpContext.Current.Items("ew_" & key)
        End Get
        Set(ByVal value As Object)
            HttpContext.Current.Items("ew_" & key) = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until a page stores a cConnection for this request. cAdvancedSecurity and cTable use
    ''' it without checking, so it must be set before any login check, permission lookup, Insert or
    ''' Update.
    ''' </summary>
    Public Shared Property Conn As cConnection
        Get
            Return ew_Item("Conn")
        End Get
        Set(ByVal value As cConnection)
            ew_Item("Conn") = value
        End Set
    End Property

    Public Shared Property Security As cAdvancedSecurity
        Get
            Return ew_Item("Security")
        End Get
        Set(ByVal value As cAdvancedSecurity)
            ew_Item("Security") = value
        End Set
    End Property

    Public Shared Property Language As cLanguage
        Get
            Return ew_Item("Language")
        End Get
        Set(ByVal value As cLanguage)
            ew_Item("Language") = value
        End Set
    End Property

    Public Shared Property CurrentPage As AspNetMakerPage
        Get
            Return ew_Item("CurrentPage")
        End Get
        Set(ByVal value As AspNetMakerPage)
            ew_Item("CurrentPage") = value
        End Set
    End Property

    Public Shared Property CurrentTable As cTable
        Get
            Return ew_Item("CurrentTable")
        End Get
        Set(ByVal value As cTable)
            ew_Item("CurrentTable") = value
        End Set
    End Property

    ' The posted form, made on first use
    Public Shared Property ObjForm As cFormObj
        Get
            ' Made on the first read in a request, so callers get a cFormObj even if none was
            ' assigned.
            If ew_Item("ObjForm") Is Nothing Then ew_Item("ObjForm") = New cFormObj
            Return ew_Item("ObjForm")
        End Get
        Set(ByVal value As cFormObj)
            ew_Item("ObjForm") = value
        End Set
    End Property

    Public Shared Property gsExport As String
        Get
            ' Convert.ToString turns an unset Nothing into "", so callers can compare with ""
            ' without a null check.
            Return Convert.ToString(ew_Item("gsExport"))
        End Get
        Set(ByVal value As String)
            ew_Item("gsExport") = value
        End Set
    End Property

    Public Shared Property gsExportFile As String
        Get
            Return Convert.ToString(ew_Item("gsExportFile"))
        End Get
        Set(ByVal value As String)
            ew_Item("gsExportFile") = value
        End Set
    End Property

    Public Shared Property gsFormError As String
        Get
            Return Convert.ToString(ew_Item("gsFormError"))
        End Get
        Set(ByVal value As String)
            ew_Item("gsFormError") = value
        End Set
    End Property

    ' Named values of the SQL that the table objects build, sent as parameters
    Public Shared ReadOnly Property ew_SqlParams As Hashtable
        Get
            ' One table per request: KeyFilter writes into it and NewCommand reads from it. An
            ' entry therefore stays available to every later command in the same request until it
            ' is overwritten.
            If ew_Item("SqlParams") Is Nothing Then ew_Item("SqlParams") = New Hashtable
            Return ew_Item("SqlParams")
        End Get
    End Property

    ' Global page events
    Public Sub Page_Loading()
    End Sub

    Public Sub Page_Unloaded()
    End Sub

#End Region

#Region "Page object base"

    ''' <summary>
    ''' The Protected fields are left for derived pages to fill. The ReadOnly properties below only
    ''' expose them.
    ''' </summary>
    Public Class AspNetMakerPage
        Protected m_ParentPage As AspNetMaker9_Travel_System_Centralized
        Protected m_Page As AspNetMakerPage
        Protected m_PageID As String
        Protected m_PageObjName As String
        Protected m_PageObjTypeName As String
        Protected m_TableName As String
        Protected m_Table As cTable

        Public ReadOnly Property ParentPage As AspNetMaker9_Travel_System_Centralized
            Get
                Return m_ParentPage
            End Get
        End Property

        Public ReadOnly Property PageID As String
            Get
                Return m_PageID
            End Get
        End Property

        Public ReadOnly Property PageObjName As String
            Get
                Return m_PageObjName
            End Get
        End Property

        Public ReadOnly Property TableName As String
            Get
                Return m_TableName
            End Get
        End Property
    End Class

#End Region

#Region "Connection"

    ''' <summary>
    ''' Holds the request's main connection, opened in the constructor, and a second connection that
    ''' is opened lazily for readers. Dispose closes both.
    ''' </summary>
    Public Class cConnection
        Implements IDisposable

        Public Conn As SqlConnection
        Private TempConn As SqlConnection
        Private TempReader As SqlDataReader

        Public Sub New()
            Conn = Open()
        End Sub

        Private Shared Function Open() As SqlConnection
            ' The "Travel" connection string comes from the configuration. If that entry is
            ' missing, ConnectionStrings returns Nothing and the .ConnectionString access throws.
            Dim c As New SqlConnection(ConfigurationManager.ConnectionStrings("Travel").ConnectionString)
            c.Open()
            Return c
        End Function

        ' A command with the named values that its SQL uses
        Public Function NewCommand(ByVal sql As String, ByVal c As SqlConnection, Optional ByVal prms As IDictionary = Nothing) As SqlCommand
            Dim cmd As New SqlCommand(sql, c)
            ' The request-wide values in ew_SqlParams are added before the passed prms. Because of
            ' the Contains check, the first bag wins when both hold the same name.
            For Each bag As IDictionary In New IDictionary() {ew_SqlParams, prms}
                If bag Is Nothing Then Continue For
                For Each k As String In bag.Keys
                    ' Only names that actually occur in the SQL become parameters. The \b makes
                    ' the match whole-word, so a key "ID" is not added for SQL that only uses
                    ' "@IDX".
                    If Not cmd.Parameters.Contains("@" & k) AndAlso Regex.IsMatch(sql, "@" & k & "\b") Then
                        ' SqlClient treats a parameter with a null value as not supplied, so
                        ' Nothing is turned into DBNull.Value to send an SQL NULL.
                        cmd.Parameters.AddWithValue("@" & k, If(bag(k) Is Nothing, DBNull.Value, bag(k)))
                    End If
                Next
            Next
            Return cmd
        End Function

        ' A reader on a connection of its own, so it may stay open beside the main one
        Public Function GetTempDataReader(ByVal sql As String) As SqlDataReader
            ' Any earlier temp reader is closed first, because a SqlConnection without MARS can
            ' have only one open reader at a time.
            CloseTempDataReader()
            ' The temp connection is opened on first use and then reused for every later temp
            ' reader in this cConnection.
            If TempConn Is Nothing Then TempConn = Open()
            TempReader = NewCommand(sql, TempConn).ExecuteReader()
            Return TempReader
        End Function

        Public Sub CloseTempDataReader()
            If TempReader IsNot Nothing Then TempReader.Close()
            TempReader = Nothing
        End Sub

        Public Function GetDataReader(ByVal sql As String) As SqlDataReader
            ' Runs on the main connection. A caller must close this reader before running another
            ' command on Conn, since that connection can carry only one open reader.
            Return NewCommand(sql, Conn).ExecuteReader()
        End Function

        Public Function ExecuteScalar(ByVal sql As String) As Object
            Return NewCommand(sql, Conn).ExecuteScalar()
        End Function

        Public Function Execute(ByVal sql As String, Optional ByVal prms As IDictionary = Nothing) As Integer
            Return NewCommand(sql, Conn, prms).ExecuteNonQuery()
        End Function

        Public Function GetLastInsertId() As Object
            ' @@IDENTITY belongs to the connection. It must run on Conn right after Insert, which
            ' also executes on Conn through Execute.
            Return ExecuteScalar("SELECT @@IDENTITY")
        End Function

        ' The current row of a reader by column name, or Nothing where there is none
        Public Function GetRow(ByVal dr As SqlDataReader) As OrderedDictionary
            ' Returns Nothing for a missing or closed reader. The caller must already have called
            ' Read so that a current row exists.
            If dr Is Nothing OrElse dr.IsClosed Then Return Nothing
            Dim row As New OrderedDictionary
            For i As Integer = 0 To dr.FieldCount - 1
                ' NULL columns arrive as DBNull.Value, not Nothing. If two columns share a name,
                ' the later one overwrites the earlier entry.
                row(dr.GetName(i)) = dr(i)
            Next
            Return row
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The temp reader is closed before its connection, and then the main connection is
            ' closed.
            CloseTempDataReader()
            If TempConn IsNot Nothing Then TempConn.Close()
            Conn.Close()
        End Sub
    End Class

#End Region

#Region "Security"

    Public Class cAdvancedSecurity
        Private m_Permission As Integer

        Public Sub New(ByVal APage As AspNetMakerPage)
        End Sub

        Public Function IsLoggedIn() As Boolean
            ' Counts as logged in only when the session status is exactly "login", the value
            ' ValidateUser stores.
            Return ew_SameStr(ew_Session(EW_SESSION_STATUS), "login")
        End Function

        Public ReadOnly Property CurrentUserLevel As Integer
            Get
                ' If the session has no level, or a level that does not parse, ew_ConvertToInt
                ' gives 0 rather than the administrator's -1.
                Return ew_ConvertToInt(ew_Session(EW_SESSION_USER_LEVEL))
            End Get
        End Property

        ' No remembered login: a user signs in on the login page only
        Public Function AutoLogin() As Boolean
            Return False
        End Function

        Public Sub SaveLastUrl()
            ew_Session(EW_SESSION_LAST_URL) = HttpContext.Current.Request.RawUrl
        End Sub

        Public ReadOnly Property LastUrl As String
            Get
                Return Convert.ToString(ew_Session(EW_SESSION_LAST_URL))
            End Get
        End Property

        ' Checks name and password against the Users table and keeps the login in the session
        Public Function ValidateUser(ByVal name As String, ByVal password As String) As Boolean
            ' The user name is passed as the @UserName parameter, not spliced into the SQL text.
            Dim prms As New Hashtable From {{"UserName", name}}
            Using dr As SqlDataReader = Conn.NewCommand("SELECT [UserID], [Password], [UserLevel] FROM [dbo].[Users] WHERE [UserName] = @UserName", Conn.Conn, prms).ExecuteReader()
                ' When no row matches or the passwords differ, the method returns False and leaves
                ' the session unchanged.
                If Not dr.Read() OrElse Not ew_SameStr(dr("Password"), password) Then Return False
                ' The session is filled only after a match. The level is stored as an Integer,
                ' while the user ID is kept as the raw column value.
                ew_Session(EW_SESSION_STATUS) = "login"
                ew_Session(EW_SESSION_USER_ID) = dr("UserID")
                ew_Session(EW_SESSION_USER_NAME) = name
                ew_Session(EW_SESSION_USER_LEVEL) = ew_ConvertToInt(dr("UserLevel"))
            End Using
            Return True
        End Function

        ' Rights of the current user on a table: all for the administrator level, else the
        ' level's row of UserLevelPermissions
        Public Function TablePermission(ByVal tableName As String) As Integer
            ' Returns 0 when nobody is logged in, so every Can* right is false.
            If Not IsLoggedIn() Then Return 0
            ' The administrator level gets 1 Or 2 Or 4 Or 8 Or 32 = 47, every right defined above,
            ' without reading the table.
            If CurrentUserLevel = EW_USER_LEVEL_ADMIN Then Return EW_ALLOW_ADD Or EW_ALLOW_DELETE Or EW_ALLOW_EDIT Or EW_ALLOW_LIST Or EW_ALLOW_VIEW
            Dim prms As New Hashtable From {{"UserLevelID", CurrentUserLevel}, {"TableName", tableName}}
            ' ExecuteScalar gives Nothing when no row matches, and DBNull for a NULL Permission.
            ' ew_ConvertToInt turns both into 0, meaning no rights.
            Return ew_ConvertToInt(Conn.NewCommand("SELECT [Permission] FROM [dbo].[UserLevelPermissions] WHERE [UserLevelID] = @UserLevelID AND [TableName] = @TableName", Conn.Conn, prms).ExecuteScalar())
        End Function

        Public Sub LoadCurrentUserLevel(ByVal tableName As String)
            ' Caches the rights for one table. CanAdd through CanView read only this cache, so
            ' they all stay false until this method has run for the table.
            m_Permission = TablePermission(tableName)
        End Sub

        Public Function AllowList(ByVal tableName As String) As Boolean
            ' Queries the database on every call instead of using the cached m_Permission, so it
            ' works for any table without LoadCurrentUserLevel.
            Return (TablePermission(tableName) And EW_ALLOW_LIST) <> 0
        End Function

        Public ReadOnly Property CanAdd As Boolean
            Get
                Return (m_Permission And EW_ALLOW_ADD) <> 0
            End Get
        End Property

        Public ReadOnly Property CanDelete As Boolean
            Get
                Return (m_Permission And EW_ALLOW_DELETE) <> 0
            End Get
        End Property

        Public ReadOnly Property CanEdit As Boolean
            Get
                Return (m_Permission And EW_ALLOW_EDIT) <> 0
            End Get
        End Property

        Public ReadOnly Property CanList As Boolean
            Get
                Return (m_Permission And EW_ALLOW_LIST) <> 0
            End Get
        End Property

        Public ReadOnly Property CanView As Boolean
            Get
                Return (m_Permission And EW_ALLOW_VIEW) <> 0
            End Get
        End Property

        ''' <summary>
        ''' Stays Nothing until LoadUserID copies the ID that ValidateUser stored in the session.
        ''' </summary>
        Public CurrentUserID As Object

        Public Sub LoadUserID()
            CurrentUserID = ew_Session(EW_SESSION_USER_ID)
        End Sub

        ' Security events
        Public Sub TablePermission_Loading()
        End Sub

        Public Sub TablePermission_Loaded()
        End Sub

        Public Sub UserID_Loading()
        End Sub

        Public Sub UserID_Loaded()
        End Sub
    End Class

#End Region

#Region "Language"

    ' Phrases, table and field captions from App_Data/phrases.txt: one "id=text" a line, with
    ' "Table.id" for a table and "Table.Field.id" for a field; "#" starts a comment line.
    Public Class cLanguage
        ''' <summary>
        ''' Shared, so the file is read once per application domain and every request then uses the
        ''' same dictionary. Later edits to phrases.txt are not read until the domain restarts.
        ''' </summary>
        Private Shared Phrases As Dictionary(Of String, String)

        Public Sub New(ByVal APage As AspNetMakerPage)
            If Phrases IsNot Nothing Then Return
            Dim d As New Dictionary(Of String, String)
            For Each line As String In IO.File.ReadAllLines(IO.Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data", "phrases.txt"))
                Dim i As Integer = line.IndexOf("="c)
                ' Requiring i > 0 skips lines that have no "=" or that start with one. Everything
                ' after the first "=" is the text, so the text may itself contain "=". A repeated
                ' id keeps its last value, and keys are not trimmed. For example,
                ' "Users.UserName.FldCaption=User name" stores the key
                ' "Users.UserName.FldCaption".
                If i > 0 AndAlso Not line.StartsWith("#") Then d(line.Substring(0, i)) = line.Substring(i + 1)
            Next
            Phrases = d
        End Sub

        Public Function Phrase(ByVal id As String) As String
            Dim s As String = Nothing
            ' An unknown id gives "". FldCaption and TableCaption detect that and fall back to the
            ' plain name.
            Return If(Phrases.TryGetValue(id, s), s, "")
        End Function

        Public Function TablePhrase(ByVal tblVar As String, ByVal id As String) As String
            Return Phrase(tblVar & "." & id)
        End Function

        Public Function FieldPhrase(ByVal tblVar As String, ByVal fldVar As String, ByVal id As String) As String
            Return Phrase(tblVar & "." & fldVar & "." & id)
        End Function
    End Class

#End Region

#Region "Form and list options"

    Public Class cFormObj
        Public Index As Integer = -1

        Public Function GetValue(ByVal name As String) As String
            ' Request.Form returns Nothing for a missing field. ew_Post instead converts that case
            ' to "".
            Return HttpContext.Current.Request.Form(name)
        End Function
    End Class

    Public Class cListOption
        Public Name As String
        Public Body As String = ""
        Public Header As String = ""
        Public Visible As Boolean = True
        Public OnLeft As Boolean = False
    End Class

    Public Class cListOptions
        Public Items As New List(Of cListOption)
        Public Tag As String = "td"
        Public Separator As String = ""

        Public Function Add(ByVal name As String) As cListOption
            Dim item As New cListOption With {.Name = name}
            Items.Add(item)
            Return item
        End Function

        Public Sub HideAllOptions()
            For Each item As cListOption In Items
                item.Visible = False
            Next
        End Sub

        ' Writes the visible options' header or body, on the given side only where one is named
        Public Sub Render(ByVal part As String, Optional ByVal pos As String = "")
            Dim parts As New List(Of String)
            For Each item As cListOption In Items
                ' An empty pos takes options from both sides. "left" takes only OnLeft options,
                ' and any other value takes only the others. For example, pos "right" skips every
                ' option whose OnLeft is True.
                If Not item.Visible OrElse (pos <> "" AndAlso item.OnLeft <> (pos = "left")) Then Continue For
                ' Any part other than "header" writes the Body. Header and Body are inserted as
                ' given, so they may hold HTML.
                parts.Add("<" & Tag & ">" & If(part = "header", item.Header, item.Body) & "</" & Tag & ">")
            Next
            ' Separator goes only between options. With no visible option, an empty string is
            ' written.
            ew_Write(String.Join(Separator, parts))
        End Sub
    End Class

#End Region

#Region "Table and field base"

    Public Class cUpload
        Public DbValue As Object = DBNull.Value
    End Class

    Public Class cField
        Public TblVar As String
        Public FldName As String
        Public FldVar As String
        Public Visible As Boolean = True
        Public FldIsDetailKey As Boolean
        Public UploadPath As String = "uploads/"
        Public Upload As New cUpload
        Public CurrentValue As Object
        Public OldValue As Object
        Public ViewValue As Object
        Public EditValue As Object
        Public HrefValue As Object = ""
        Public TooltipValue As String = ""
        Public CustomMsg As String = ""
        Public ViewCustomAttributes As String = ""
        Public EditCustomAttributes As String = ""
        Public LinkCustomAttributes As String = ""
        Public CellAttrs As New OrderedDictionary
        Public ViewAttrs As New OrderedDictionary
        Public EditAttrs As New OrderedDictionary
        Public LinkAttrs As New OrderedDictionary
        Private m_DbValue, m_FormValue, m_QueryStringValue As Object

        Public Sub New(ByVal tblVar As String, ByVal fldName As String, Optional ByVal fldVar As String = Nothing)
            Me.TblVar = tblVar
            Me.FldName = fldName
            ' FldVar defaults to the column name when no separate variable name is given.
            Me.FldVar = If(fldVar, fldName)
        End Sub

        Public Property DbValue As Object
            Get
                Return m_DbValue
            End Get
            Set(ByVal value As Object)
                ' Each of the three setters also overwrites CurrentValue, so the source set last
                ' wins. For example, setting DbValue and then FormValue leaves CurrentValue
                ' holding the posted value.
                m_DbValue = value
                CurrentValue = value
            End Set
        End Property

        Public Property FormValue As Object
            Get
                Return m_FormValue
            End Get
            Set(ByVal value As Object)
                m_FormValue = value
                CurrentValue = value
            End Set
        End Property

        Public Property QueryStringValue As Object
            Get
                Return m_QueryStringValue
            End Get
            Set(ByVal value As Object)
                m_QueryStringValue = value
                CurrentValue = value
            End Set
        End Property

        Public ReadOnly Property FldCaption As String
            Get
                ' The phrase is looked up as "TblVar.FldVar.FldCaption". When it is empty, the
                ' column name is used as the caption.
                Dim s As String = Language.FieldPhrase(TblVar, FldVar, "FldCaption")
                Return If(s <> "", s, FldName)
            End Get
        End Property

        Public ReadOnly Property FldTagCaption(ByVal i As Integer) As String
            Get
                ' The index is appended to the id, so i = 1 looks up
                ' "TblVar.FldVar.FldTagCaption1".
                Return Language.FieldPhrase(TblVar, FldVar, "FldTagCaption" & i)
            End Get
        End Property

        Public ReadOnly Property FldErrMsg As String
            Get
                Return Language.FieldPhrase(TblVar, FldVar, "FldErrMsg")
            End Get
        End Property

        ' The view value, or a blank cell where it is empty
        Public ReadOnly Property ListViewValue As String
            Get
                ' An empty value becomes &nbsp; so that the table cell is still drawn. Other
                ' values are returned without HTML encoding.
                Return If(ew_Empty(ViewValue), "&nbsp;", Convert.ToString(ViewValue))
            End Get
        End Property

        Public ReadOnly Property CellAttributes As String
            Get
                Return ew_AttributesToString(CellAttrs, "")
            End Get
        End Property

        Public ReadOnly Property ViewAttributes As String
            Get
                Return ew_AttributesToString(ViewAttrs, ViewCustomAttributes)
            End Get
        End Property

        Public ReadOnly Property EditAttributes As String
            Get
                Return ew_AttributesToString(EditAttrs, EditCustomAttributes)
            End Get
        End Property

        ' The link's attributes with its href, or nothing where there is no link
        Public ReadOnly Property LinkAttributes As String
            Get
                ' With no href, nothing is written at all, so the LinkAttrs are dropped as well.
                If ew_Empty(HrefValue) Then Return ""
                ' The href is HTML-encoded before the link's other attributes and custom text are
                ' appended after it.
                Return " href=""" & ew_HtmlEncode(HrefValue) & """" & ew_AttributesToString(LinkAttrs, LinkCustomAttributes)
            End Get
        End Property

        Public Sub ResetAttrs()
            CellAttrs.Clear()
            ViewAttrs.Clear()
            EditAttrs.Clear()
            LinkAttrs.Clear()
        End Sub

        ' Sets the new row's value of this field, or the default where the value is empty
        Public Sub SetDbValue(ByVal rs As OrderedDictionary, ByVal value As Object, ByVal def As Object, ByVal skip As Boolean)
            ' When skip is set, the field is left out of rs entirely. Insert and Update build
            ' their columns from rs keys, so that column is then not written.
            If skip Then Return
            ' Nothing, DBNull and "" all count as empty and take the default. For example, "" with
            ' a default of DBNull.Value stores NULL.
            rs(FldName) = If(ew_Empty(value), def, value)
        End Sub
    End Class

    Public Class cTable
        Implements IDisposable

        Public TableVar As String
        Public TableName As String
        Public Fields As New List(Of cField)
        Public KeyFields As New List(Of cField)
        Public UseTokenInUrl As Boolean = False
        Public Export As String = ""
        Public ExportAll As Boolean = True
        Public CurrentAction As String = ""
        Public RowType As Integer
        Public CssClass As String = ""
        Public RowAttrs As New OrderedDictionary
        Public CurrentFilter As String = ""
        Public EventCancelled As Boolean
        Public CancelMessage As String = ""
        Public SendEmail As Boolean
        Public TableCustomInnerHtml As String = ""
        Public CurrentDetailTable As String = ""
        Public GridAddRowCount As Integer = 0
        Public AllowAddDeleteRow As Boolean = False
        Public SqlOrderBy As String = ""

        Public Sub New(ByVal tableVar As String, ByVal tableName As String)
            Me.TableVar = tableVar
            Me.TableName = tableName
        End Sub

        ' Adds a field; a key field also goes into the key filter and the key URL
        Protected Function AddField(ByVal fldName As String, Optional ByVal isKey As Boolean = False, Optional ByVal fldVar As String = Nothing) As cField
            Dim fld As New cField(TableVar, fldName, fldVar)
            Fields.Add(fld)
            ' Key fields keep the order in which they were added, and KeyFilter and KeyUrl list
            ' them in that order.
            If isKey Then KeyFields.Add(fld)
            Return fld
        End Function

        Public ReadOnly Property TableCaption As String
            Get
                Dim s As String = Language.TablePhrase(TableVar, "TblCaption")
                ' Falls back to the table name when "TableVar.TblCaption" has no phrase.
                Return If(s <> "", s, TableName)
            End Get
        End Property

        Public ReadOnly Property SqlFrom As String
            Get
                ' The table name is placed inside brackets in the dbo schema.
                Return "[dbo].[" & TableName & "]"
            End Get
        End Property

        Public ReadOnly Property SQL As String
            Get
                Dim s As String = "SELECT * FROM " & SqlFrom
                ' CurrentFilter is inserted as SQL text. Any @names in it are filled by NewCommand
                ' from ew_SqlParams.
                If CurrentFilter <> "" Then s &= " WHERE " & CurrentFilter
                If SqlOrderBy <> "" Then s &= " ORDER BY " & SqlOrderBy
                Return s
            End Get
        End Property

        ' Filter on the key fields' current values, sent as parameters
        Public ReadOnly Property KeyFilter As String
            Get
                ' Reading this property has a side effect: it writes each key's CurrentValue into
                ' ew_SqlParams, so it must be read in the same request before the command runs.
                ' For example, a key UserID with value 7 gives "[UserID] = @UserID" and sets
                ' ew_SqlParams("UserID") = 7. With no key fields, the result is "".
                Dim parts As New List(Of String)
                For Each fld As cField In KeyFields
                    ew_SqlParams(fld.FldVar) = fld.CurrentValue
                    parts.Add("[" & fld.FldName & "] = @" & fld.FldVar)
                Next
                Return String.Join(" AND ", parts)
            End Get
        End Property

        Public ReadOnly Property KeyUrl As String
            Get
                Dim parts As New List(Of String)
                For Each fld As cField In KeyFields
                    ' Each value is URL-encoded and the pairs are joined with "&", so one key
                    ' UserID = 7 gives "UserID=7".
                    parts.Add(fld.FldVar & "=" & ew_UrlEncode(Convert.ToString(fld.CurrentValue)))
                Next
                Return String.Join("&", parts)
            End Get
        End Property

        Public ReadOnly Property ListUrl As String
            Get
                ' Page names are built from the table variable plus a fixed suffix. The key-taking
                ' pages below append KeyUrl as the query.
                Return TableVar & "list.aspx"
            End Get
        End Property

        Public ReadOnly Property AddUrl As String
            Get
                Return TableVar & "add.aspx"
            End Get
        End Property

        Public ReadOnly Property ViewUrl As String
            Get
                Return TableVar & "view.aspx?" & KeyUrl
            End Get
        End Property

        Public ReadOnly Property EditUrl As String
            Get
                Return TableVar & "edit.aspx?" & KeyUrl
            End Get
        End Property

        Public ReadOnly Property CopyUrl As String
            Get
                ' Copying opens the add page with the source row's key in the query.
                Return TableVar & "add.aspx?" & KeyUrl
            End Get
        End Property

        Public ReadOnly Property DeleteUrl As String
            Get
                Return TableVar & "delete.aspx?" & KeyUrl
            End Get
        End Property

        ' Session-kept values of the table
        Private Property TableSession(ByVal name As String) As Object
            Get
                ' The key combines the application prefix, the table variable and the name, for
                ' example "Travel_System_Centralized_Users_start", so each table keeps its own
                ' values.
                Return ew_Session("Travel_System_Centralized_" & TableVar & "_" & name)
            End Get
            Set(ByVal value As Object)
                ew_Session("Travel_System_Centralized_" & TableVar & "_" & name) = value
            End Set
        End Property

        Public Property StartRecordNumber As Integer
            Get
                ' With nothing stored, ew_ConvertToInt gives 0.
                Return ew_ConvertToInt(TableSession("start"))
            End Get
            Set(ByVal value As Integer)
                TableSession("start") = value
            End Set
        End Property

        Public Property ExportReturnUrl As String
            Get
                Return Convert.ToString(TableSession("exportreturn"))
            End Get
            Set(ByVal value As String)
                TableSession("exportreturn") = value
            End Set
        End Property

        ' Where add and edit pages return to: the page saved, else the list
        Public Property ReturnUrl As String
            Get
                Dim s As String = Convert.ToString(TableSession("ReturnUrl"))
                ' An empty or unset value falls back to the table's list page.
                Return If(s <> "", s, ListUrl)
            End Get
            Set(ByVal value As String)
                TableSession("ReturnUrl") = value
            End Set
        End Property

        Public Sub SetKey(ByVal fld As String, ByVal value As Object)
            ' Each key field is stored under its own "key_" entry in this table's session area.
            TableSession("key_" & fld) = value
        End Sub

        Public Function GetKey(ByVal fld As String) As Object
            Return TableSession("key_" & fld)
        End Function

        Public ReadOnly Property RowAttributes As String
            Get
                ' A non-empty CssClass overwrites any "class" already in RowAttrs each time this
                ' is read. An empty CssClass leaves RowAttrs as it is.
                If CssClass <> "" Then RowAttrs("class") = CssClass
                Return ew_AttributesToString(RowAttrs, "")
            End Get
        End Property

        Public Sub ResetAttrs()
            RowAttrs.Clear()
            For Each fld As cField In Fields
                fld.ResetAttrs()
            Next
        End Sub

        Public Sub SetupFieldTitles()
            For Each fld As cField In Fields
                Dim title As String = Language.FieldPhrase(TableVar, fld.FldVar, "FldTitle")
                ' A title is set only when a "FldTitle" phrase exists, so fields without one keep
                ' their current EditAttrs.
                If title <> "" Then fld.EditAttrs("title") = title
            Next
        End Sub

        Public Sub Insert(ByVal rs As OrderedDictionary)
            Dim names As New List(Of String), values As New List(Of String), prms As New Hashtable
            ' Each rs key becomes one column with a parameter of the same name prefixed by "new_".
            ' The prefix keeps these apart from the key parameters KeyFilter adds under FldVar.
            ' For example, rs {Name: "A"} gives ([Name]) VALUES (@new_Name).
            For Each k As String In rs.Keys
                names.Add("[" & k & "]")
                values.Add("@new_" & k)
                prms("new_" & k) = rs(k)
            Next
            Conn.Execute("INSERT INTO " & SqlFrom & " (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", values) & ")", prms)
        End Sub

        Public Function Update(ByVal rs As OrderedDictionary) As Integer
            Dim sets As New List(Of String), prms As New Hashtable
            For Each k As String In rs.Keys
                sets.Add("[" & k & "] = @new_" & k)
                prms("new_" & k) = rs(k)
            Next
            ' KeyFilter is evaluated here and fills ew_SqlParams from the key fields'
            ' CurrentValue, so those values must identify the row before the call. The return
            ' value is the number of rows affected.
            Return Conn.Execute("UPDATE " & SqlFrom & " SET " & String.Join(", ", sets) & " WHERE " & KeyFilter, prms)
        End Function

        ' Row events
        Public Overridable Sub Row_Selecting(ByRef filter As String)
        End Sub

        Public Overridable Sub Row_Selected(ByVal row As OrderedDictionary)
        End Sub

        Public Overridable Sub Row_Rendering()
        End Sub

        Public Overridable Sub Row_Rendered()
        End Sub

        ''' <summary>
        ''' The base allows every insert by returning True. Row_Updating below does the same for
        ''' updates.
        ''' </summary>
        Public Overridable Function Row_Inserting(ByVal rsold As OrderedDictionary, ByVal rsnew As OrderedDictionary) As Boolean
            Return True
        End Function

        Public Overridable Sub Row_Inserted(ByVal rsold As OrderedDictionary, ByVal rsnew As OrderedDictionary)
        End Sub

        Public Overridable Function Row_Updating(ByVal rsold As OrderedDictionary, ByVal rsnew As OrderedDictionary) As Boolean
            Return True
        End Function

        Public Overridable Sub Row_Updated(ByVal rsold As OrderedDictionary, ByVal rsnew As OrderedDictionary)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

#End Region

#Region "Shared functions"

    ' Session value by key; a property, so that it can be passed ByRef
    Public Shared Property ew_Session(ByVal key As String) As Object
        Get
            ' Session is available because the page class implements IRequiresSessionState.
            Return HttpContext.Current.Session(key)
        End Get
        Set(ByVal value As Object)
            HttpContext.Current.Session(key) = value
        End Set
    End Property

    Public Shared Function ew_Get(ByVal name As String) As String
        ' A missing query value becomes "" rather than Nothing.
        Return Convert.ToString(HttpContext.Current.Request.QueryString(name))
    End Function

    Public Shared Function ew_Post(ByVal name As String) As String
        Return Convert.ToString(HttpContext.Current.Request.Form(name))
    End Function

    Public Shared Sub ew_Write(ByVal value As Object)
        HttpContext.Current.Response.Write(value)
    End Sub

    Public Shared Sub ew_End()
        ' Response.End raises a ThreadAbortException, so no code after the call runs in this
        ' request.
        HttpContext.Current.Response.End()
    End Sub

    ' No caching of pages, UTF-8 output
    Public Shared Sub ew_Header(ByVal cache As Boolean)
        Dim r As HttpResponse = HttpContext.Current.Response
        ' When cache is True, the response keeps whatever cacheability it already has.
        If Not cache Then r.Cache.SetCacheability(HttpCacheability.NoCache)
        r.ContentType = "text/html"
        r.Charset = "utf-8"
    End Sub

    Public Shared Function ew_Empty(ByVal value As Object) As Boolean
        ' Nothing, DBNull and "" count as empty. "0" and " " do not.
        Return value Is Nothing OrElse IsDBNull(value) OrElse Convert.ToString(value) = ""
    End Function

    Public Shared Function ew_NotEmpty(ByVal value As Object) As Boolean
        Return Not ew_Empty(value)
    End Function

    Public Shared Function ew_SameStr(ByVal v1 As Object, ByVal v2 As Object) As Boolean
        ' Both values are compared as strings, so Nothing and DBNull each equal "", and the number
        ' 7 equals "7".
        Return Convert.ToString(v1) = Convert.ToString(v2)
    End Function

    Public Shared Function ew_IsArrayList(ByVal value As Object) As Boolean
        Return TypeOf value Is ArrayList
    End Function

    ' Adds a message to the pending text, one per line
    Public Shared Sub ew_AddMessage(ByRef msg As String, ByVal msgtoadd As String)
        If msgtoadd = "" Then Return
        ' An empty message changes nothing. Otherwise lines are joined with <br />, so "A" plus
        ' "B" gives "A<br />B".
        msg = If(msg <> "", msg & "<br />", "") & msgtoadd
    End Sub

    Public Shared Function ew_ConvertToInt(ByVal value As Object) As Integer
        Dim i As Integer
        ' If parsing fails, TryParse leaves 0, so "3.5", "" and values beyond the Integer range
        ' all give 0.
        Integer.TryParse(Convert.ToString(value), i)
        Return i
    End Function

    Public Shared Function ew_ConvertToBool(ByVal value As Object) As Boolean
        If ew_Empty(value) Then Return False
        Dim s As String = Convert.ToString(value).ToLowerInvariant()
        ' Only 1, true, y, yes and on (in any letter case) are true. Anything else, such as "2",
        ' is false.
        Return s = "1" OrElse s = "true" OrElse s = "y" OrElse s = "yes" OrElse s = "on"
    End Function

    Public Shared Function ew_CheckInteger(ByVal value As Object) As Boolean
        ' An empty value passes this check.
        If ew_Empty(value) Then Return True
        ' Accepts an optional sign and then digits only. "1,000" fails, while "99999999999" passes
        ' even though it is outside the Integer range.
        Return Regex.IsMatch(Convert.ToString(value), "^[+-]?\d+$")
    End Function

    Public Shared Function ew_AdjustSql(ByVal value As Object) As String
        ' The value is trimmed and each single quote is doubled for an SQL string literal, so
        ' O'Neil becomes O''Neil.
        Return Convert.ToString(value).Trim().Replace("'", "''")
    End Function

    Public Shared Function ew_HtmlEncode(ByVal value As Object) As String
        Return HttpUtility.HtmlEncode(Convert.ToString(value))
    End Function

    Public Shared Function ew_UrlEncode(ByVal value As Object) As String
        Return HttpUtility.UrlEncode(Convert.ToString(value))
    End Function

    ' Text for a JavaScript string in double quotes
    Public Shared Function ew_JsEncode2(ByVal value As Object) As String
        ' Backslashes are escaped first so the backslashes added by later replacements are not
        ' doubled. For example, a"b becomes a\"b.
        Return Convert.ToString(value).Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Public Shared Function ew_BtnCaption(ByVal caption As String) As String
        Return HttpUtility.HtmlAttributeEncode(caption)
    End Function

    Public Shared Function ew_CurrentPage() As String
        Return ew_GetPageName(HttpContext.Current.Request.FilePath)
    End Function

    Public Shared Function ew_CurrentUrl() As String
        Return HttpContext.Current.Request.RawUrl
    End Function

    Public Shared Function ew_GetPageName(ByVal url As String) As String
        Dim s As String = Convert.ToString(url)
        ' The query string is cut off first. Then the text after the last "/" is returned, or the
        ' whole string if there is no slash.
        If s.Contains("?") Then s = s.Substring(0, s.IndexOf("?"c))
        Return s.Substring(s.LastIndexOf("/"c) + 1)
    End Function

    ' An absolute URL for a link relative to the current page
    Public Shared Function ew_ConvertFullUrl(ByVal url As String) As String
        ' A relative link is resolved against the current request URL, and an absolute one is
        ' returned as it is.
        Return New Uri(HttpContext.Current.Request.Url, url).AbsoluteUri
    End Function

    Public Shared Function ew_UploadPathEx(ByVal physical As Boolean, ByVal path As String) As String
        ' The path is taken as relative to the application root. When physical is True, it is
        ' mapped to a disk path.
        Dim virtualPath As String = VirtualPathUtility.ToAbsolute("~/" & path)
        Return If(physical, HttpContext.Current.Server.MapPath(virtualPath), virtualPath)
    End Function

    ' Named date formats of the pages: 11 is date and time
    Public Shared Function ew_FormatDateTime(ByVal value As Object, ByVal namedFormat As Integer) As Object
        ' Values that are not DateTime, such as DBNull or strings, are returned unchanged.
        If Not TypeOf value Is DateTime Then Return value
        ' Format 11 includes the time, and any other format gives the date only. In a custom
        ' format string, "/" and ":" are replaced by the current culture's date and time
        ' separators.
        Return CDate(value).ToString(If(namedFormat = 11, "yyyy/MM/dd HH:mm:ss", "yyyy/MM/dd"))
    End Function

    ' Key values as a JSON object, for an HTML attribute
    Public Shared Function ew_ArrayToJsonAttr(ByVal ht As Hashtable) As String
        Dim parts As New List(Of String)
        For Each k As Object In ht.Keys
            ' Keys and values go in single quotes with ' escaped, and the whole object is then
            ' HTML-encoded for an attribute. A key ID with value 7 gives {'ID':'7'}. Hashtable
            ' order is not defined.
            parts.Add("'" & ew_JsEncode2(k).Replace("'", "\'") & "':'" & ew_JsEncode2(ht(k)).Replace("'", "\'") & "'")
        Next
        Return ew_HtmlEncode("{" & String.Join(",", parts) & "}")
    End Function

    ' Temporary images are made only by the PDF export, which this site does not have
    Public Shared Sub ew_DeleteTmpImages()
    End Sub

    ' Attributes as name="value" pairs, then the custom attribute text
    Public Shared Function ew_AttributesToString(ByVal attrs As OrderedDictionary, ByVal custom As String) As String
        Dim s As String = ""
        For Each k As String In attrs.Keys
            ' Attributes with empty values are left out, and values are HTML-encoded. The custom
            ' text is appended as given.
            If ew_NotEmpty(attrs(k)) Then s &= " " & k & "=""" & ew_HtmlEncode(attrs(k)) & """"
        Next
        If ew_NotEmpty(custom) Then s &= " " & custom
        Return s
    End Function

    Public Shared Sub ew_SetAttr(ByVal attrs As OrderedDictionary, ByVal values As String(,))
        ' Each row of the array is one pair, with the name in column 0 and the value in column 1.
        ' For example, {{"class", "x"}, {"title", "y"}} sets two attributes.
        For i As Integer = 0 To values.GetUpperBound(0)
            attrs(values(i, 0)) = values(i, 1)
        Next
    End Sub

#End Region

End Class
