Option Strict Off

Imports System.Runtime.InteropServices
Imports System.Data.OleDb


Namespace Warehouse
Module PublicModule
    Public connStr As String
    ''' <summary>
    ''' Shared by every routine in the module: openConnection sets its connection string, the data
    ''' adapter is built on it, and executeNonQuery binds globalCommand to it on first use.
    ''' </summary>
    Public globalConnection As New OleDbConnection
    ''' <summary>
    ''' Created once by makeNewDataAdapter. RecordAlreadyExists and RowExists later overwrite its
    ''' select text, so it holds whatever query ran last.
    ''' </summary>
    Public globalDataAdapter As OleDb.OleDbDataAdapter
    Public globalCommand As New OleDb.OleDbCommand
    ''' <summary>
    ''' Holds scratch tables named after the lookups that fill them, such as "RecordAlreadyExists"
    ''' and "RowExists", plus any table emptied through clearTable.
    ''' </summary>
    Public globalDataset As New DataSet
    ''' <summary>
    ''' Module-wide SQL buffer written by makeNewDataAdapter and the two existence checks.
    ''' executeNonQuery takes its own parameter of the same name and leaves this one untouched.
    ''' </summary>
    Public sqlStr As String
    Public myImg As System.Drawing.Image
    Public nodecount As Integer
    Public serverName, dbName, dbPath As String
    Public checkedCount As Integer
    Public globalConnectionAlreadyOpen As Boolean
    ''' <summary>
    ''' Guards makeNewDataAdapter so the adapter is created only once per run, even when
    ''' openConnection is called again.
    ''' </summary>
    Public globalDataAdapterInitialized As Boolean
    Public MyImgList As New ImageList ' this contains the images for the treeview
    ''' <summary>
    ''' An upper bound of 20 gives 21 slots, indexes 0 through 20.
    ''' </summary>
    Public extensions(20) As String

    Private aToolbar As New ToolBar
    ''' <summary>
    ''' Read from a throwaway ToolBar's default height when the module is first touched, so forms
    ''' can offset content by the toolbar height without creating one themselves.
    ''' </summary>
    Public myToolbarHeight As Integer = aToolbar.Height

    Public Enum ParseActions
        Count = 2
        FindChecked = 1
        FindText = 3
        FindID = 4
    End Enum

    Private Const SQL_SUCCESS As Integer = 0
    Private Const SQL_FETCH_NEXT As Integer = 1
    Private Const ODBC_ADD_DSN As Short = 1         ' Add data source
    Private Declare Function SQLDataSources Lib "ODBC32.DLL" (ByVal henv As Integer, ByVal fDirection As Short, ByVal szDSN As String, ByVal cbDSNMax As Short, ByRef pcbDSN As Short, ByVal szDescription As String, ByVal cbDescriptionMax As Short, ByRef pcbDescription As Short) As Short
    Private Declare Function SQLAllocEnv Lib "ODBC32.DLL" (ByRef env As Integer) As Short
    Private Const ODBC_CONFIG_DSN As Short = 2      ' Configure (edit) data source
    Private Const ODBC_REMOVE_DSN As Short = 3      ' Remove data source
    Private Const ODBC_ADD_SYS_DSN As Short = 4     ' add a system DSN
    Private Const ODBC_REMOVE_SYS_DSN As Short = 6
    ''' <summary>
    ''' Both declarations use the same entry point and differ only in integer width. The calls in
    ''' this module pass Integer arguments, so overload resolution picks this one. VBByRefStr hands
    ''' each string to the native code as a modifiable buffer.
    ''' </summary>
    Private Declare Function SQLConfigDataSource Lib "ODBCCP32.DLL" (ByVal hwndParent As Integer, ByVal ByValfRequest As Integer, _
                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszDriver As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszAttributes As String) As Integer


    Private Declare Function SQLConfigDataSource Lib "ODBCCP32.DLL" (ByVal hwndParent As Long, ByVal fRequest As Long, _
                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszDriver As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszAttributes As String) As Long
    Private Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer 'close registry section
    Private Declare Function RegOpenKeyEx Lib "advapi32" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, _
                         ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    Private Declare Function RegQueryValueEx Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Integer, _
                         ByVal lpValueName As String, ByVal lpReserved As Integer, _
                         ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
    Private Const vbAPINull As Int32 = 0        ' NULL Pointer
    Private Const REG_SZ As Integer = 1         ' Unicode nul terminated string
    Private Const KEY_ALL_ACCESS As Int32 = 131135
    Private Const HKEY_CURRENT_USER As Int32 = -2147483647

    Public Sub initialize()

    End Sub


    Public Sub openConnection()
        ' Strips "\bin\Debug" so that a run from the IDE and an installed copy both look in the
        ' program folder. "C:\App\bin\Debug" becomes "C:\App\db\Warehouse.mdb", and "C:\App" gives
        ' the same path.
        Dim dbFilePath As String = System.Windows.Forms.Application.StartupPath.Replace("\bin\Debug", "") & "\db\Warehouse.mdb"
        connStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbFilePath & ";User ID=Admin;Password="
        globalConnection.ConnectionString = connStr
        Try
            globalConnection.Open()
            ' Set only when Open succeeds. A failure is reported in a message box and swallowed.
            globalConnectionAlreadyOpen = True
        Catch ex As OleDb.OleDbException
            MsgBox("ex.Message: " & ex.Message & vbCrLf & "ex.Type" & ex.GetType.ToString)
        Catch ex As Exception
            MsgBox("ex.Message" & ex.Message & vbCrLf & "ex.Type" & ex.GetType.ToString)
        Finally

        End Try
        ' Runs whether or not the open succeeded, so the adapter exists for later lookups. Its
        ' Fill calls open and close the connection themselves when it is closed.
        makeNewDataAdapter()
    End Sub

    Public Sub makeNewDataAdapter()
        Try
            If Not globalDataAdapterInitialized Then
                sqlStr = "SELECT * FROM Artikel"
                globalDataAdapter = New OleDb.OleDbDataAdapter(sqlStr, globalConnection)
                globalDataAdapterInitialized = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    Public Sub setFormFonts(ByRef Frm As Form)
        Dim myTitleLabel As Label
        For Each c As Control In Frm.Controls
            ' Only top-level controls of the form are visited here and in the loops below, so
            ' controls nested inside panels keep their own settings. If several controls match,
            ' the last one wins.
            If c.Name = "lblTitle" Then
                myTitleLabel = CType(c, Label)
            End If
        Next

        ' taking care of the title label
        If Not myTitleLabel Is Nothing Then
            myTitleLabel.ImageAlign = ContentAlignment.MiddleLeft
            myTitleLabel.TextAlign = ContentAlignment.MiddleCenter
        End If

        If Not Frm.Controls("lblTitle") Is Nothing Then
            Frm.Controls("lblTitle").Width = Frm.Width
            ' The "Title" tag marks the label so the font loop below skips it and it keeps its
            ' designer font.
            Frm.Controls("lblTitle").Tag = "Title"
            Frm.Controls("lblTitle").BackColor = Color.Black
            Frm.Controls("lblTitle").ForeColor = Color.Yellow
        End If
        If Not Frm.Controls("PanelTitle") Is Nothing Then
            Frm.Controls("PanelTitle").Dock = DockStyle.Top
            Frm.Controls("PanelTitle").Width = Frm.Width
            Frm.Controls("PanelTitle").Left = 0
            Frm.Controls("PanelTitle").BackColor = Color.White
        End If
        ' Uses the same font family as the form but fixed at 9 points. It is applied to every
        ' top-level control except the tagged title and buttons.
        Dim aFont As New Font(Frm.Font.Name, 9, FontStyle.Regular)
        For Each c As Control In Frm.Controls
            ' With Option Strict Off, a Tag of Nothing compares as an empty string, so untagged
            ' controls get the new font.
            If Not c.Tag = "Title" And Not TypeOf (c) Is Button Then
                c.Font = aFont
            End If
            If TypeOf (c) Is DataGridView Then
                Dim aDataGrid As DataGridView = CType(c, DataGridView)
                aDataGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                aDataGrid.BackgroundColor = Color.White
            ElseIf TypeOf (c) Is ComboBox Then
                Dim aCombo As ComboBox = CType(c, ComboBox)
                aCombo.DropDownStyle = ComboBoxStyle.DropDownList
            ElseIf TypeOf (c) Is Button Then
                c.BackColor = Color.White
            ElseIf TypeOf c Is Panel Then
                c.BackColor = Color.White
            End If
        Next
    End Sub


    Public Function RecordAlreadyExists(ByVal tableName As String, ByVal fieldName As String, ByVal fieldValue As String) As Boolean
        ' The value is pasted in verbatim, so callers must quote text values themselves:
        ' ("Artikel", "Nr", "'A1'") yields "select * from  Artikel where Nr = 'A1'". It reuses
        ' globalDataAdapter, so makeNewDataAdapter must have run first.
        sqlStr = "select * from  " & tableName & " where " & fieldName & " = " & fieldValue
        Dim bExists As Boolean = False
        ' Fill appends to an existing table, so the scratch table is emptied first. Without this,
        ' one earlier hit would make every later check return True.
        If Not globalDataset.Tables("RecordAlreadyExists") Is Nothing Then globalDataset.Tables("RecordAlreadyExists").Clear()
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "RecordAlreadyExists")
        If globalDataset.Tables("RecordAlreadyExists").Rows.Count > 0 Then bExists = True
        Return bExists
    End Function

    ' The first written rows of a pending grid (FrmAusgang's basket, FrmEntschadung's pending rows),
    ' already saved, leave it; the later rows of their receipts keep in their Tag what is left of it.
    Public Sub RemoveWrittenRows(ByVal grid As DataGridView, ByVal written As Integer)
        Dim geschrieben, rest As Integer
        ' Works from the last written row back to the first, so RemoveAt never shifts a row that
        ' is still to be processed. For each written row, every row below it with the same
        ' EingangID has that row's Anzahl subtracted from its Tag. Example with written = 2 and
        ' rows (EingangID 5, Anzahl 3), (7, 2), (5, Tag 10): row 1 matches nothing and is removed,
        ' then row 0 lowers the last row's Tag from 10 to 7 and is removed.
        For geschrieben = written - 1 To 0 Step -1
            For rest = geschrieben + 1 To grid.Rows.Count - 1
                If grid.Rows(rest).Cells("EingangID").Value = grid.Rows(geschrieben).Cells("EingangID").Value Then
                    grid.Rows(rest).Tag = Val(grid.Rows(rest).Tag) - Val(grid.Rows(geschrieben).Cells("Anzahl").Value)
                End If
            Next
            grid.Rows.RemoveAt(geschrieben)
        Next
    End Sub

    Public Function RowExists(ByVal tableName As String, ByVal Condition As String) As Boolean
        ' Condition is a raw WHERE clause, for example "ID = 3 and Typ = 'A'". It uses the same
        ' scratch-table clearing and shared adapter as RecordAlreadyExists.
        sqlStr = "select * from  " & tableName & " where " & Condition
        Dim bExists As Boolean = False
        If Not globalDataset.Tables("RowExists") Is Nothing Then globalDataset.Tables("RowExists").Clear()
        globalDataAdapter.SelectCommand.CommandText = sqlStr
        globalDataAdapter.Fill(globalDataset, "RowExists")
        If globalDataset.Tables("RowExists").Rows.Count > 0 Then bExists = True
        Return bExists
    End Function

    Public Function executeNonQuery(ByVal sqlStr As String) As Boolean
        ' On first use the command is tied to the global connection, which is opened if it is
        ' closed. Later calls reuse that binding.
        If globalCommand.Connection Is Nothing Then
            If globalConnection.State = ConnectionState.Closed Then openConnection()
            globalCommand.Connection = globalConnection
        End If
        globalCommand.CommandText = sqlStr
        Try
            globalCommand.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            ' On failure the full exception text is shown and False is returned through the
            ' function name. True means the statement ran, not that any rows changed.
            executeNonQuery = False
            MsgBox(ex.ToString())
        End Try
    End Function

    Public Sub clearTable(ByVal tablename As String)
        ' Clears the rows only and keeps the columns. A missing table is ignored.
        If Not globalDataset.Tables(tablename) Is Nothing Then
            globalDataset.Tables(tablename).Clear()
        End If
    End Sub

    Public Sub CreateSystemDSN()
        Dim szString As String
        Dim lSysDSN As Int32 = ODBC_ADD_SYS_DSN
        Dim iRetCode As Int32
        Dim sDSN As String = "Warehouse_DSN"
        Dim sDriver As String
        Dim sDBPath As String
        sDBPath = "C:\Installshield Projects\Warehouse\Warehouse Project\Warehouse\Warehouse\DB\Warehouse.mdb"
        sDBPath = Application.StartupPath & "\DB\Warehouse.mdb"
        ' Every pair, the driver name included, ends in a null character as the ODBC setup call
        ' expects. The database path is built from the program folder.
        sDriver = "Microsoft Access Driver (*.mdb)" & vbNullChar
        Dim dsns As String = "DSN=" & sDSN & vbNullChar
        dsns &= "Uid=" & vbNullChar & "pwd=" & vbNullChar
        dsns &= "DBQ=" & sDBPath & vbNullChar
        ' Create a system data source.
        iRetCode = SQLConfigDataSource(0, lSysDSN, sDriver, dsns)
        If iRetCode <> SQL_SUCCESS Then
            szString = "SQL Server"
        Else
            szString = "SQL Server"
        End If
    End Sub

    '______________________________________________________________________________________
    '
    ' Create ODBC entry for MS Access (Jet Based)
    '______________________________________________________________________________________
    Public Sub CreateMSAccessDSN1()

        Dim sDriver As String = "Microsoft Access Driver (*.mdb)"   ' Driver text name
        Dim sNewDSNName As String = "DSNTest1"                      ' New DSN name
        Dim sDescription As String
        Dim sLocation As String = "C:\Installshield Projects\Warehouse\Warehouse Project\Warehouse\Warehouse\DB\Warehouse.mdb"

        ' Registers a user data source through MakeDSN, which does nothing if the name already has
        ' a DBQ entry.
        MakeDSN(sNewDSNName, sDriver, sLocation, ODBC_ADD_DSN)

        Dim uid, pwd, dbq, szConnect, systeminfo, sys_uid, sys_pwd As String
    End Sub
    Public Sub CreateMSAccessDSN2()

        Dim sDriver As String = "Microsoft Access Driver (*.mdb)"  ' Driver text name
        Dim sDescription As String = "Description=""ODBC Driver Description"
        Dim uid, pwd, dbq, szConnect, systeminfo, sys_uid, sys_pwd As String
        ' dbName is the module field, so the DBQ pair carries whatever it holds when this runs.
        ' Pairs here are separated by carriage returns.
        sDescription = sDescription & (Chr(13) & "DBQ=" & dbName)
        sDescription = sDescription & (Chr(13) & "UID=abc")
        sDescription = sDescription & (Chr(13) & "PWD=abc")

    End Sub
    Public Sub MakeDSN(ByVal sDSN As String, _
                ByVal sDriver As String, _
                ByVal sDBFile As String, _
                ByVal lAction As Long)

        Dim hKey As Long                ' hKey of reg section
        Dim val2 As String              ' temp var
        Dim vWork As String             ' A work variable
        Dim lLength As Long             ' Length of some string
        Dim lType As Long               ' Type of data read from the registry
        Dim sRet As Long                ' Return val from SQLConfigDataSource
        Dim sAttributes As String       ' Attribute pairs for SQLConfigDataSource

        ' Enter the registry ODBC data source section and
        ' start looking for the db file with the matching
        ' DSN. Return the driver and db path.
        Dim sSec As String = "Software\ODBC\ODBC.INI\" & sDSN

        ' RegOpenKeyEx returns 0 on success. Any other result leaves val2 unset, which counts as
        ' empty below.
        If RegOpenKeyEx(HKEY_CURRENT_USER, sSec, 0, KEY_ALL_ACCESS, hKey) = 0 Then
            ' Retrieve the DB path
            vWork = StrDup(1024, 0)
            ' The buffer length goes in, and the API overwrites it with the number of bytes
            ' written. The text is then cut at the first null character.
            lLength = Len(vWork)
            If RegQueryValueEx(hKey, "DBQ", 0, lType, vWork, lLength) = 0 Then
                ' Only a string value is accepted as the database path. Any other registry type
                ' leaves val2 empty.
                If lType = REG_SZ Then
                    val2 = Left(vWork, InStr(vWork, vbNullChar) - 1)
                End If
            End If
            RegCloseKey(hKey)
        End If

        ' If we retrieved the path OR we choose to remove it.
        ' This mainly checks for empty strings.
        If (val2 = "" And lAction = ODBC_ADD_DSN) Or (val2 <> "" And lAction = ODBC_REMOVE_DSN) Then

            ' Check that the db exists for adding.
            ' Don't during the removal case because if the file did not exist,
            ' we could not have gotten the path form the ODBC section in the registry.
            If Len(Dir(sDBFile)) = 0 Then
                MsgBox("Database file doesn't exist!", MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' Build the SQLConfigDataSource() string param. It MUST be a list
            ' of attribute pairs with the DSN pair first and each pair
            ' separated with a null char. ie:
            ' "DSN=DSN Name" & vbNullChar & "DBQ=Path & db name" & vbNullChar

            sAttributes = "DSN=" & sDSN & vbNullChar & "DBQ=" & sDBFile & vbNullChar

            ' Now call the ODBC setup proc to add/remove/configure the db.
            sRet = SQLConfigDataSource(0, CInt(lAction), sDriver, sAttributes)
        End If
    End Sub

End Module
End Namespace
