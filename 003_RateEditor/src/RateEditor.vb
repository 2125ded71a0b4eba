' Runs a Windows Forms editor for one Rates table, in which each named rate table is a marker row
' (Prefix 'Table', Resolution 0) plus prefix rows holding destination, resolution, price and type.
' Read_Settings must run first: it either builds a SQL Server connection string from one INI file
' or, when only the LT INI file exists, sets isLT so that every data method below switches to a
' parallel SQLite branch with the same SQL. Update_TableList and Update_RateList rebuild the two
' lists after each change, and SelectedTable and SelectedTableType carry the current choice
' between handlers. CSV import and export run on background threads and touch controls only by
' posting the shared helper subs through FormHandle.BeginInvoke, which the UI thread runs in
' posting order. Option Compare Text makes every = and <> on strings in this file
' case-insensitive.
Option Compare Text

Imports System.Data.SQLite
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

Public Class RateEditor
    ''' <summary>
    ''' Sorts RateList rows by the text of one column, chosen when the comparer is built;
    ''' RateList_ColumnClick creates a new one for each header click.
    ''' </summary>
    Public Class ListViewItemComparer
        Implements IComparer
        ''' <summary>
        ''' Zero-based sub-item index; 0 is the item's own text, so the parameterless constructor
        ''' sorts by the first column.
        ''' </summary>
        Private col As Integer

        Public Sub New()
            col = 0
        End Sub

        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        ''' <summary>
        ''' String.Compare is an ordinal-agnostic culture comparison that ignores Option Compare
        ''' Text, and it compares text rather than numbers, so resolutions "10" and "9" sort as "10"
        ''' before "9". Both arguments must be ListViewItems with a sub-item at col, or the cast or
        ''' index throws.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Return String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
        End Function
    End Class

    ''' <summary>
    ''' Bit flags for the list view's extended style; each value is a single bit so they can be
    ''' combined with Or, as EnableDoubleBuffer does with DoubleBuffer and BorderSelect.
    ''' </summary>
    Enum ListViewExtendedStyles
        GridLines = 1
        SubItemImages = 2
        CheckBoxes = 4
        TrackSelect = 8
        HeaderDragDrop = 16
        FullRowSelect = 32
        OneClickActivate = 64
        TwoClickActivate = 128
        FlatsB = 256
        Regional = 512
        InfoTip = 1024
        UnderlineHot = 2048
        UnderlineCold = 4096
        MultilWorkAreas = 8192
        LabelTip = 16384
        BorderSelect = 32768
        DoubleBuffer = 65536
        HideLabels = 131072
        SingleRow = 262144
        SnapToGrid = 524288
        SimpleSelect = 1048576
    End Enum

    ''' <summary>
    ''' Message codes counted from First, so SetExtendedStyle is &amp;H1036 and GetExtendedStyle is
    ''' &amp;H1037; they are passed to SendMessage to read and write the extended style.
    ''' </summary>
    Enum ListViewMessages
        First = &H1000
        SetExtendedStyle = (First + 54)
        GetExtendedStyle = (First + 55)
    End Enum

    ''' <summary>
    ''' Groups the native call that switches a list view to double buffering; it has only shared
    ''' members.
    ''' </summary>
    Public Class ListViewHelper

        ''' <summary>
        ''' Declares the user32 SendMessage entry point with 32-bit wparam and lparam, enough to
        ''' carry the style bits used here.
        ''' </summary>
        <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)>
        Private Shared Function SendMessage(ByVal handle As IntPtr,
                                         ByVal messg As Int32,
                                         ByVal wparam As Int32,
                                         ByVal lparam As Int32) As Int32
        End Function

        ''' <summary>
        ''' Private so the helper cannot be instantiated; callers use EnableDoubleBuffer directly.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Reads the control's current extended style, adds two flags and writes the result back,
        ''' so flags already set on the list view are kept. Load calls it for TableList and RateList
        ''' before they are filled.
        ''' </summary>
        Public Shared Sub EnableDoubleBuffer(ByVal control As Control)
            Dim value = SendMessage(control.Handle,
                                ListViewMessages.GetExtendedStyle,
                                0,
                                0)

            ' Or keeps every existing bit; with an existing style of GridLines Or FullRowSelect
            ' (33) the result is 33 Or 65536 Or 32768 = 98337.
            value = value Or ListViewExtendedStyles.DoubleBuffer Or
                    ListViewExtendedStyles.BorderSelect
            ' A wparam of 0 is the mask argument of this message, and a zero mask applies the
            ' whole value, which is why the current style was read and merged first.
            SendMessage(control.Handle,
                    ListViewMessages.SetExtendedStyle,
                    0,
                    value)
        End Sub
    End Class

    ''' <summary>
    ''' Filled by Read_Settings from the main INI file; every SQL Server branch builds its
    ''' connection from this builder's ToString.
    ''' </summary>
    Private Conn_Str As New SqlClient.SqlConnectionStringBuilder
    ''' <summary>
    ''' SQLite connection string used by every branch taken when isLT is True; the file is named
    ''' without a directory, unlike the INI paths built from the application directory.
    ''' </summary>
    Private Conn_StrLT As String = "Data Source=TekRADIUSLT.db3;"
    ''' <summary>
    ''' Starts True and is cleared by Read_Settings or by Load when settings fail; the data methods
    ''' check it before opening a connection.
    ''' </summary>
    Private isConn_Str_Initialized As Boolean = True
    ''' <summary>
    ''' Name of the rate table whose rows RateList shows; an empty string means no table is chosen,
    ''' and RateDelete_Sub and RateAdd_Sub refuse to act then.
    ''' </summary>
    Private SelectedTable As String
    ''' <summary>
    ''' Type of the selected table, taken from the second TableList column; RateAdd_Sub writes it
    ''' into new rows and matches it in updates.
    ''' </summary>
    Private SelectedTableType As String
    ''' <summary>
    ''' Set only by Read_Settings when the SQLite path succeeds; it then selects the SQLite branch
    ''' in every data method and adds " [LT]" to the title.
    ''' </summary>
    Private isLT As Boolean = False
    ''' <summary>
    ''' The form set in Load; background threads post every UI update through its BeginInvoke.
    ''' </summary>
    Private Shared FormHandle As Form

    ''' <summary>
    ''' Clears RateList on the UI thread; Update_RateList posts it before posting any rows, so the
    ''' clear lands first. Every exception is swallowed so a posted update cannot raise into the
    ''' message loop.
    ''' </summary>
    Private Shared Sub ResetRateList()
        Try
            If My.Forms.RateEditor.RateList.InvokeRequired = True Then
                My.Forms.RateEditor.RateList.BeginInvoke(New Add2RateListCB(AddressOf Add2RateList))
            Else
                ' The lock is on the control object itself and only serialises code that also
                ' locks it, as the helpers here do.
                SyncLock My.Forms.RateEditor.RateList
                    My.Forms.RateEditor.RateList.Items.Clear()
                End SyncLock
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Adds one prepared row to RateList; when called off the UI thread it re-posts itself with the
    ''' same item, otherwise it adds under the list's lock.
    ''' </summary>
    Private Shared Sub Add2RateList(CBListViewItem As ListViewItem)
        Try
            If My.Forms.RateEditor.RateList.InvokeRequired = True Then
                My.Forms.RateEditor.RateList.BeginInvoke(New Add2RateListCB(AddressOf Add2RateList), CBListViewItem)
            Else
                SyncLock My.Forms.RateEditor.RateList
                    My.Forms.RateEditor.RateList.Items.Add(CBListViewItem)
                End SyncLock
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Advances the status strip's progress bar by its Step; the import and export loops post one
    ''' call per line or row.
    ''' </summary>
    Private Shared Sub ProgressBarPerformProgress()
        Try
            If My.Forms.RateEditor.StatusStrip.InvokeRequired = True Then
                My.Forms.RateEditor.StatusStrip.BeginInvoke(New ProgressBarPerformProgressCB(AddressOf ProgressBarPerformProgress))
            Else
                SyncLock My.Forms.RateEditor.StatusStrip
                    My.Forms.RateEditor.ProgressBar.PerformStep()
                End SyncLock
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sets the progress bar's Maximum; import posts the CSV line count, export posts the row
    ''' count, and both post 0 when they finish.
    ''' </summary>
    Private Shared Sub UpdateProgressBarMax(Max As Integer)
        Try
            If My.Forms.RateEditor.StatusStrip.InvokeRequired = True Then
                My.Forms.RateEditor.StatusStrip.BeginInvoke(New UpdateProgressBarMaxCB(AddressOf UpdateProgressBarMax))
            Else
                SyncLock My.Forms.RateEditor.StatusStrip
                    My.Forms.RateEditor.ProgressBar.Maximum = Max
                End SyncLock
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the status label text; posted from worker threads and from Update_RateList so it
    ''' can run on the UI thread in order with the row posts.
    ''' </summary>
    Private Shared Sub UpdateStatus(Message As String)
        Try
            If My.Forms.RateEditor.StatusStrip.InvokeRequired = True Then
                My.Forms.RateEditor.StatusStrip.BeginInvoke(New UpdateStatusCB(AddressOf UpdateStatus), Message)
            Else
                SyncLock My.Forms.RateEditor.StatusStrip
                    My.Forms.RateEditor.Status_Label.Text = Message
                End SyncLock
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Receives the status text saved by the four hover handlers before they show their hint.
    ''' </summary>
    Private Shared OldMessage As String = ""

    ''' <summary>
    ''' Appends a line to the Report box, or clears it when the message is Nothing or empty. For
    ''' example, "Starting import process..." followed by "CSV file has been read." leaves two lines
    ''' separated by CRLF.
    ''' </summary>
    Private Shared Sub UpdateReport(Message As String)
        Try
            If My.Forms.RateEditor.Report.InvokeRequired = True Then
                My.Forms.RateEditor.Report.BeginInvoke(New UpdateReportCB(AddressOf UpdateReport), Message)
            Else
                SyncLock My.Forms.RateEditor.Report
                    If String.IsNullOrEmpty(Message) Then My.Forms.RateEditor.Report.Text = "" Else My.Forms.RateEditor.Report.Text &= vbCrLf & Message
                End SyncLock
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the Import button; import and export both disable it at start and enable
    ''' it at the end so only one file job runs at a time from the buttons.
    ''' </summary>
    Private Shared Sub ToggleImport(Enabled As Boolean)
        Try
            If My.Forms.RateEditor.Import.InvokeRequired = True Then
                My.Forms.RateEditor.Import.BeginInvoke(New ToggleImportCB(AddressOf ToggleImport), Enabled)
            Else
                SyncLock My.Forms.RateEditor.Import
                    My.Forms.RateEditor.Import.Enabled = Enabled
                End SyncLock
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same as ToggleImport for the Export button.
    ''' </summary>
    Private Shared Sub ToggleExport(Enabled As Boolean)
        Try
            If My.Forms.RateEditor.Export.InvokeRequired = True Then
                My.Forms.RateEditor.Export.BeginInvoke(New ToggleExportCB(AddressOf ToggleExport), Enabled)
            Else
                SyncLock My.Forms.RateEditor.Export
                    My.Forms.RateEditor.Export.Enabled = Enabled
                End SyncLock
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Startup sequence: settings first, then list styling, the default "VoIP" type filter, the
    ''' table list, and a selection of the first table with its rates.
    ''' </summary>
    Private Sub RateEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Another running process with the same name makes this instance close its form.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then Me.Close()
        FormHandle = Me
        ' Read_Settings returns 0 on success; anything else leaves the lists empty and clears the
        ' connection flag so later actions report it.
        If Read_Settings() = 0 Then
            ListViewHelper.EnableDoubleBuffer(TableList)
            ListViewHelper.EnableDoubleBuffer(RateList)
            TableTypeSearch.Text = "VoIP"
            EditTableType.Text = "VoIP"
            ' An empty input becomes the LIKE pattern "%", which lists every table of the type in
            ' TableTypeSearch.
            Update_TableList("")
            If TableList.Items.Count > 0 Then
                ' Fonts are reset before the first item is made bold, matching what
                ' TableList_Click does for a user selection.
                For i = 0 To TableList.Items.Count - 1
                    TableList.Items(i).Font = New Font(TableList.Items(i).Font, FontStyle.Regular)
                Next
                ' Update_TableList clears SelectedTable whenever it does not find exactly one
                ' table, so the first listed table is chosen here explicitly.
                SelectedTable = TableList.Items(0).Text
                SelectedTableType = TableList.Items(0).SubItems(1).Text
                EditTableName.Text = SelectedTable
                EditTableType.Text = SelectedTableType
                TableList.Font = New Font(TableList.Font, FontStyle.Regular)
                TableList.Items(0).Font = New Font(TableList.Items(0).Font, FontStyle.Bold)
                TableList.Items(0).Selected = True
                TableList.Items(0).EnsureVisible()
                TableDetails.Text = "Table " & SelectedTable
                Status_Label.Text = "Table '" & SelectedTable & "' selected..."
                ' Loads the rates of the table just chosen; it runs after SelectedTable is set
                ' because Update_RateList reads it.
                Update_RateList()
            End If
        Else
            ' Read_Settings may already have cleared it; setting it here covers failure paths that
            ' return 1 without doing so.
            isConn_Str_Initialized = False
        End If
        ' Marks the window title when the SQLite database is in use.
        If isLT Then Me.Text = Me.Text & " [LT]"
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lists distinct table names starting with input whose type equals TableTypeSearch, and fills
    ''' TableList and both calculator combo boxes from the same rows. Returns True when the query
    ''' ran, False on any exception or when the connection is not initialized.
    ''' </summary>
    Public Function Update_TableList(input As String) As Boolean
        ' Assigning the function name sets the value returned when no later assignment is reached,
        ' as in the Catch and uninitialized paths.
        Update_TableList = False
        If isConn_Str_Initialized Then
            Try
                If Not isLT Then
                    Using SQL_Connection As New SqlClient.SqlConnection(Conn_Str.ToString)
                        SQL_Connection.Open()
                        Using SQL_Command As SqlClient.SqlCommand = SQL_Connection.CreateCommand
                            ' The marker row each table has makes a table appear here even without
                            ' any rate rows; Distinct collapses a table's many rows into one line
                            ' per name and type.
                            SQL_Command.CommandText = "Select Distinct rtrim([Name]), rtrim([Type]) from Rates Where [Name] like @Name and [Type]=@Type order by rtrim([Name]) asc"
                            ' input is used as a LIKE prefix, so "Gold" becomes "Gold%" and
                            ' matches both "Gold" and "GoldPlus"; % and _ typed by the user act as
                            ' wildcards.
                            SQL_Command.Parameters.AddWithValue("@Name", input & "%")
                            SQL_Command.Parameters.AddWithValue("@Type", TableTypeSearch.Text)
                            ' All three lists are cleared only after the connection opened, so a
                            ' failed connection leaves the previous entries shown.
                            TableList.Items.Clear()
                            CARateTable.Items.Clear()
                            CCRateTable.Items.Clear()
                            Using SQL_DataReader = SQL_Command.ExecuteReader
                                Dim ListViewItem As ListViewItem
                                While SQL_DataReader.Read
                                    ' The item's Name doubles as its key, which Table_Add_Sub uses
                                    ' with ContainsKey and Find to locate a table by name.
                                    ListViewItem = New ListViewItem With {
                                        .Name = SQL_DataReader(0),
                                        .Text = SQL_DataReader(0)
                                    }
                                    ListViewItem.SubItems.Add(SQL_DataReader(1))
                                    TableList.Items.Add(ListViewItem)
                                    CARateTable.Items.Add(ListViewItem.Name)
                                    CCRateTable.Items.Add(ListViewItem.Name)
                                End While
                            End Using
                            ' Both combo boxes preselect the first listed table so the calculators
                            ' have a rate table even before the user picks one.
                            If CARateTable.Items.Count > 0 Then
                                CARateTable.Text = CARateTable.Items(0)
                                CCRateTable.Text = CARateTable.Items(0)
                            End If
                            ' With exactly one match the current selection is left alone; with
                            ' none or several the selection is cleared and RateList is emptied
                            ' through Update_RateList with an empty table name.
                            If Not TableList.Items.Count = 1 Then
                                SelectedTable = ""
                                TableDetails.Text = "Rate table not selected"
                                If TableList.Items.Count > 0 Then
                                    Status_Label.Text = "Rate table not selected. Use 'Browse Rate Tables' to select a rate table."
                                ElseIf TableList.Items.Count = 0 Then
                                    Status_Label.Text = "No record found matching your query..."
                                End If
                                Update_RateList()
                            End If
                        End Using
                    End Using
                    Update_TableList = True
                Else
                    ' SQLite branch; the query, list filling and selection rules are the same as
                    ' the SQL Server branch above.
                    Using Conn As New SQLiteConnection(Conn_StrLT)
                        Conn.Open()
                        Using Cmd As SQLiteCommand = Conn.CreateCommand
                            Cmd.CommandText = "Select Distinct rtrim([Name]), rtrim([Type]) from Rates Where [Name] like @Name and [Type]=@Type order by rtrim([Name]) asc"
                            Cmd.Parameters.AddWithValue("@Name", input & "%")
                            Cmd.Parameters.AddWithValue("@Type", TableTypeSearch.Text)
                            TableList.Items.Clear()
                            CARateTable.Items.Clear()
                            CCRateTable.Items.Clear()
                            Using DR As SQLiteDataReader = Cmd.ExecuteReader
                                Dim ListViewItem As ListViewItem
                                While DR.Read
                                    ListViewItem = New ListViewItem With {
                                        .Name = DR(0),
                                        .Text = DR(0)
                                    }
                                    ListViewItem.SubItems.Add(DR(1))
                                    TableList.Items.Add(ListViewItem)
                                    CARateTable.Items.Add(ListViewItem.Name)
                                    CCRateTable.Items.Add(ListViewItem.Name)
                                End While
                            End Using
                            If CARateTable.Items.Count > 0 Then
                                CARateTable.Text = CARateTable.Items(0)
                                CCRateTable.Text = CARateTable.Items(0)
                            End If
                            If Not TableList.Items.Count = 1 Then
                                SelectedTable = ""
                                TableDetails.Text = "Rate table not selected"
                                If TableList.Items.Count > 0 Then
                                    Status_Label.Text = "Rate table not selected. Use 'Browse Rate Tables' to select a rate table."
                                ElseIf TableList.Items.Count = 0 Then
                                    Status_Label.Text = "No record found matching your query..."
                                End If
                                Update_RateList()
                            End If
                        End Using
                    End Using
                    Update_TableList = True
                End If
            Catch ex As Exception
                ' Line breaks in the driver's message are turned into spaces so it fits the
                ' one-line status label.
                Status_Label.Text = "SQL connection failed. " & ex.Message.Replace(vbCrLf, " ")
            End Try
        Else
            ' Reached when Read_Settings failed; no query is attempted.
            Status_Label.Text = "Check SQL Connection parameters"
        End If
    End Function

    ''' <summary>
    ''' Refreshes RateList from SelectedTable by posting a clear and then one post per row to the UI
    ''' thread, so it can be called both from UI handlers and from ImportSub's worker thread. Errors
    ''' are reported through the status label, never thrown.
    ''' </summary>
    Public Sub Update_RateList()
        Try
            ' Posted rather than run directly, so the clear is queued ahead of the row posts below
            ' and runs before them.
            FormHandle.BeginInvoke(New ResetRateListCB(AddressOf ResetRateList))
            Dim ListViewItem As ListViewItem
            ' The rows are counted here, because the list itself changes only when the posts land.
            Dim Count = 0
            If Not isLT Then
                Using SQL_Connection As New SqlClient.SqlConnection(Conn_Str.ToString)
                    SQL_Connection.Open()
                    Using SQL_Command As SqlClient.SqlCommand = SQL_Connection.CreateCommand
                        ' Excludes the table's marker row (Prefix 'Table') and any row with
                        ' Resolution 0; rows come back ordered by prefix as text. SELECT * relies
                        ' on the column order Name, Prefix, Destination, Resolution, Price, Type
                        ' created in Read_Settings.
                        SQL_Command.CommandText = "SELECT * from Rates where [Name] = @Name and Prefix <> 'Table' and Resolution <> 0 order by Prefix asc"
                        ' SelectedTable may still be Nothing before any selection, so it falls
                        ' back to an empty name, which matches no rows.
                        SQL_Command.Parameters.AddWithValue("@Name", If(SelectedTable, ""))
                        Using SQL_DataReader = SQL_Command.ExecuteReader()
                            While SQL_DataReader.Read
                                ' Column 1 is the prefix; trimmed, it becomes both the shown text
                                ' and the item key that RateAdd_Sub checks with ContainsKey to
                                ' choose update or insert.
                                ListViewItem = New ListViewItem With {
                                    .Name = Trim(SQL_DataReader(1)),
                                    .Text = Trim(SQL_DataReader(1))
                                }
                                ' Destination, resolution and price become sub-items 1 to 3, the
                                ' same indexes RateList_Click reads back into the edit boxes.
                                ListViewItem.SubItems.AddRange({SQL_DataReader(2).ToString, SQL_DataReader(3).ToString, SQL_DataReader(4).ToString})
                                ' Each row is a separate post; a table with 500 prefixes queues
                                ' 500 Add2RateList calls after the single reset.
                                FormHandle.BeginInvoke(New Add2RateListCB(AddressOf Add2RateList), ListViewItem)
                                Count += 1
                            End While
                        End Using
                    End Using
                End Using
            Else
                Using Conn As New SQLiteConnection(Conn_StrLT)
                    Conn.Open()
                    Using Cmd As SQLiteCommand = Conn.CreateCommand
                        Cmd.CommandText = "SELECT * from Rates where [Name] = @Name and Prefix <> 'Table' and Resolution <> 0 order by Prefix asc"
                        Cmd.Parameters.AddWithValue("@Name", If(SelectedTable, ""))
                        Using DR As SQLiteDataReader = Cmd.ExecuteReader
                            While DR.Read
                                ListViewItem = New ListViewItem With {
                                    .Name = Trim(DR(1)),
                                    .Text = Trim(DR(1))
                                }
                                ListViewItem.SubItems.AddRange({DR(2).ToString, DR(3).ToString, DR(4).ToString})
                                FormHandle.BeginInvoke(New Add2RateListCB(AddressOf Add2RateList), ListViewItem)
                                Count += 1
                            End While
                        End Using
                    End Using
                End Using
            End If
            ' The status line is only changed when rows were found; with zero rows the previous
            ' status text stays.
            If Not Count = 0 Then FormHandle.BeginInvoke(New UpdateStatusCB(AddressOf UpdateStatus), SelectedTable & " table has " & Count & " record(s).")
        Catch ex As Exception
            ' Posted, like the rows, because this method can run on a worker thread.
            FormHandle.BeginInvoke(New UpdateStatusCB(AddressOf UpdateStatus), ex.Message.Replace(vbCrLf, " "))
        End Try
    End Sub

    ''' <summary>
    ''' A click with exactly one selected row makes that table current and bold; anything else
    ''' clears the choice. The rate list is refreshed in both cases.
    ''' </summary>
    Private Sub TableList_Click(sender As Object, e As EventArgs) Handles TableList.Click
        ' FocusedItem is used below as the clicked row; the check on SelectedItems keeps
        ' multi-selections from choosing a table.
        If TableList.SelectedItems.Count = 1 Then
            For i = 0 To TableList.Items.Count - 1
                TableList.Items(i).Font = New Font(TableList.Items(i).Font, FontStyle.Regular)
            Next
            ' The row's text and its second column give the table's name and type, which later
            ' rate inserts and updates use.
            SelectedTable = TableList.FocusedItem.Text
            SelectedTableType = TableList.FocusedItem.SubItems.Item(1).Text
            EditTableName.Text = SelectedTable
            EditTableType.Text = SelectedTableType
            ' The list's own font is reset before the focused row is made bold so only one row
            ' stands out.
            TableList.Font = New Font(TableList.Font, FontStyle.Regular)
            TableList.FocusedItem.Font = New Font(TableList.FocusedItem.Font, FontStyle.Bold)
            TableDetails.Text = "Table " & SelectedTable
            Status_Label.Text = "Table '" & SelectedTable & "' selected..."
        Else
            If TableList.Items.Count > 0 Then
                For i = 0 To TableList.Items.Count - 1
                    TableList.Items(i).Font = New Font(TableList.Items(i).Font, FontStyle.Regular)
                Next
            End If
            ' With no single selection, RateList is emptied because Update_RateList then queries
            ' an empty name.
            SelectedTable = ""
            TableDetails.Text = "Rate table not selected"
            Status_Label.Text = "Rate table not selected. Use 'Browse tables' to select a rate table."
        End If
        ' Runs in both branches so RateList always matches the selection after a click.
        Update_RateList()
    End Sub

    ''' <summary>
    ''' Returns 0 when a database connection is configured and its Rates table exists or was
    ''' created, and 1 otherwise. The main INI file in the application directory takes precedence;
    ''' only when it is absent is the LT INI file checked and isLT set.
    ''' </summary>
    Public Function Read_Settings() As Integer
        Try
            ' Both INI paths are built from the application's directory, not the working
            ' directory.
            Dim INI_File = My.Application.Info.DirectoryPath & "\TekRADIUS.ini"
            Dim INI_Array() As String
            If File.Exists(INI_File) Then
                INI_Array = File.ReadAllLines(INI_File)
                ' Defaults to "1", so a missing or non-numeric EncryptPasswords key means the
                ' password is treated as encrypted; CBool("1") is True and CBool("0") is False.
                Dim EncryptPasswords As Boolean = CBool(sGetINI(INI_Array, "Database", "EncryptPasswords", "1", True))
                ' "?" is the default for missing keys, and the check below treats a "?" server or
                ' user name as not configured.
                Dim SQLServer = sGetINI(INI_Array, "Database", "SQL_Server", "?", False)
                Dim SQLCatalog = sGetINI(INI_Array, "Database", "Catalog", "?", False)
                Dim SQLUsername = sGetINI(INI_Array, "Database", "Username", "?", False)
                Dim SQLPassword = sGetINI(INI_Array, "Database", "Password", "?", False)
                Dim SQLTimeout = sGetINI(INI_Array, "Database", "Timeout", "30", True)
                ' Decryption is skipped when either field is empty, so an empty password is used
                ' as is.
                If EncryptPasswords AndAlso Not SQLUsername = "" AndAlso Not SQLPassword = "" Then
                    ' The key material is Generatehash of the lower-cased user name with Full
                    ' False, a 16-character hex string, so the same encrypted password only
                    ' decrypts with the same user name.
                    Dim Crypto3Des = New Simple3Des(Generatehash(SQLUsername.ToLowerInvariant, False))
                    SQLPassword = Crypto3Des.DecryptData(SQLPassword)
                End If
                ' Option Compare Text makes these comparisons case-insensitive; an empty catalog
                ' or password is allowed through.
                If SQLServer = "?" Or SQLUsername = "" Or SQLUsername = "?" Then
                    isConn_Str_Initialized = False
                    Return 1
                Else
                    ' The builder keeps values between calls; all four connection keys are
                    ' overwritten on each successful read.
                    Conn_Str("Data Source") = SQLServer
                    Conn_Str("Persist Security Info") = True
                    Conn_Str("Initial Catalog") = SQLCatalog
                    Conn_Str("User ID") = SQLUsername
                    Conn_Str("Password") = SQLPassword
                    Try
                        Using SQL_Connection As New SqlClient.SqlConnection(Conn_Str.ToString)
                            SQL_Connection.Open()
                            Using SQL_Command As SqlClient.SqlCommand = SQL_Connection.CreateCommand
                                ' sysobjects lists database objects by name, so a count below 1
                                ' means no Rates object exists in the catalog.
                                SQL_Command.CommandText = "select Count(*) from sysobjects where name='Rates'"
                                ' ExecuteScalar returns an Object; the comparison with 1 is
                                ' resolved at run time.
                                If SQL_Command.ExecuteScalar < 1 Then
                                    ' The column order here is what every positional INSERT and
                                    ' SELECT * in this file relies on.
                                    SQL_Command.CommandText = "CREATE TABLE Rates ([Name] [nvarchar](50) NOT NULL, [Prefix] [varchar](128) NOT NULL, [Destination] [nvarchar](50) NULL, [Resolution] [int] NOT NULL, [Price] [float] NOT NULL, [Type] [nvarchar](50) NOT NULL)"
                                    SQL_Command.ExecuteNonQuery()
                                    ' Seeds a table named 'Default' as a marker row, so
                                    ' Update_TableList has something to list on first start.
                                    SQL_Command.CommandText = "INSERT into Rates values('Default', 'Table', '', 0, 0, 'VoIP')"
                                    SQL_Command.ExecuteNonQuery()
                                    Status_Label.Text = "Rate table 'Rates' created under " & SQLCatalog & " database."
                                End If
                            End Using
                        End Using
                    Catch
                        ' Any connection or creation failure returns 1; the connection string
                        ' already built stays in the builder, but Load clears
                        ' isConn_Str_Initialized.
                        Return 1
                    End Try
                End If
            Else
                ' Only checked when the main INI file is missing; its contents are never read, its
                ' presence alone selects SQLite.
                INI_File = My.Application.Info.DirectoryPath & "\TekRADIUSLT.ini"
                ' Dir returns an empty string when the file does not exist.
                If Not Dir(INI_File) = "" Then
                    Using Conn As New SQLiteConnection(Conn_StrLT)
                        Conn.Open()
                        Using Cmd As SQLiteCommand = Conn.CreateCommand
                            ' sqlite_master holds one row per schema object; the outer Count gives
                            ' 0 or 1 for the Rates table.
                            Cmd.CommandText = "Select Count(*) From (SELECT distinct tbl_name FROM sqlite_master where tbl_name = 'Rates')"
                            Try
                                If Cmd.ExecuteScalar < 1 Then
                                    ' COLLATE NOCASE on the text columns makes SQLite's equality
                                    ' on names, prefixes and types ignore letter case, matching
                                    ' the case-insensitive comparisons in the code.
                                    Cmd.CommandText = "CREATE TABLE Rates ([Name] TEXT COLLATE NOCASE, [Prefix] TEXT COLLATE NOCASE, [Destination] TEXT COLLATE NOCASE, [Resolution] INTEGER, [Price] REAL, [Type] TEXT COLLATE NOCASE)"
                                    Cmd.ExecuteNonQuery()
                                    Cmd.CommandText = "INSERT into Rates values('Default', 'Table', '', 0, 0, 'VoIP')"
                                    Cmd.ExecuteNonQuery()
                                    Status_Label.Text = "Rate table 'Rates' created."
                                End If
                                ' Set only after the table check or creation succeeded; a failure
                                ' returns 1 and leaves isLT False.
                                isLT = True
                            Catch
                                Return 1
                            End Try
                        End Using
                    End Using
                Else
                    ' Neither INI file exists, so there is nothing to connect to.
                    Status_Label.Text = "Settings could not be loaded. Please reconfigure."
                    Return 1
                End If
            End If
        Catch
            ' Covers failures outside the inner handlers, such as an unreadable INI file or a
            ' decryption exception.
            Status_Label.Text = "Settings could not be loaded. Please reconfigure."
            Return 1
        End Try
        ' Reached only after one of the two database checks succeeded.
        Return 0
    End Function

    ''' <summary>
    ''' Turns SourceText into lowercase hex from the first 8 bytes (Full False) or 16 bytes (Full
    ''' True) of getMd5Hash's result; 8 bytes give 16 hex characters, 16 bytes give 32.
    ''' </summary>
    Private Function Generatehash(SourceText As String, Full As Boolean) As String
        ' BitConverter.ToString writes bytes as "AB-CD-..." in upper case, so the dashes are
        ' removed and the text lowered before return.
        Generatehash = BitConverter.ToString(GetBytes(getMd5Hash(Encoding.UTF8.GetBytes(SourceText)), 0, If(Full, 16, 8))).Replace("-", "").ToLower
    End Function
    ''' <summary>
    ''' Returns a new array with length bytes of input starting at start; a length of 0 gives an
    ''' empty array.
    ''' </summary>
    Private Shared Function GetBytes(input As Byte(), start As Integer, length As Integer) As Byte()
        Dim buf = New Byte(length - 1) {}
        ' Array.Copy throws when start plus length runs past the end of input, so Generatehash
        ' needs getMd5Hash to return at least 16 bytes when Full is True.
        Array.Copy(input, start, buf, 0, length)
        Return buf
    End Function

    ''' <summary>
    ''' Returns the FingerPrint bytes of a MiMD5 object given input; Generatehash slices them.
    ''' </summary>
    Private Shared Function getMd5Hash(input As Byte()) As Byte()
        Return New MiMD5 With {.ValueAsByte = input}.FingerPrint
    End Function

    ''' <summary>
    ''' Looks up one key in one section of INI lines and returns its trimmed value, or sDefault when
    ''' the section or key is missing, the value is empty, or Numeric is True and the value is not
    ''' numeric.
    ''' </summary>
    Private Function sGetINI(arr() As String, Section As String, Key As String, sDefault As String, Numeric As Boolean) As String
        ' Used with a count of 2 below, so only the first '=' splits key from value;
        ' "Password=ab=c" gives key "password" and value "ab=c".
        Dim KeyValueSeparator = New Regex("=")
        Dim sValue As String = sDefault
        Dim Sect_ok As Boolean = False
        ' Both names are lowered so the comparisons below match however the file spells them.
        Section = Section.ToLowerInvariant
        Key = Key.ToLowerInvariant
        For Each element As String In arr
            ' A header line is a bracketed line with optional surrounding whitespace; headers are
            ' only examined until the wanted section is found.
            If Not Sect_ok AndAlso Regex.IsMatch(element, "^\s*\[.*\]\s*$") Then
                ' All spaces are removed from the header, so "[ Data base ]" and "[Database]" both
                ' match section "database".
                If Section = element.Replace("[", "").Replace("]", "").Replace(" ", "").ToLowerInvariant Then Sect_ok = True
            ElseIf Sect_ok = True AndAlso element.Contains("=") AndAlso Key = KeyValueSeparator.Split(element, 2)(0).Trim.ToLowerInvariant Then
                ' Only the first occurrence of the key is used; the loop exits after it.
                sValue = KeyValueSeparator.Split(element, 2)(1).Trim
                If Not sValue = "" Then
                    ' Values longer than 4096 characters are cut to their first 4096 characters.
                    If sValue.Length > 4096 Then sValue = sValue.Substring(0, 4096)
                    ' IsNumeric accepts text such as "30" or "1.5"; any other text for a numeric
                    ' key returns the default instead of the value.
                    If Numeric = True AndAlso IsNumeric(sValue) = False Then
                        Return sDefault
                    End If
                Else
                    ' A key present with an empty value behaves like a missing key.
                    sValue = sDefault
                End If
                ' Stops at the first match so later duplicates of the key are ignored.
                Exit For
            End If
        Next
        ' Still sDefault when the section or key never matched.
        Return sValue
    End Function

    ''' <summary>
    ''' Runs on a background thread started by Import_Click with the CSV path. Each matching line
    ''' Name;Prefix;Destination;Resolution;Price;Type is inserted, or updated when the name and
    ''' prefix exist and UpdateExistingRate is checked; all UI changes are posted through
    ''' FormHandle.
    ''' </summary>
    Private Sub ImportSub(CSV As String)
        Dim UpdateCounter = 0
        Dim InsertCounter = 0
        ' Not anchored, so it only requires six semicolon-separated parts with digits for prefix
        ' and resolution and digits, dots or '|' for price; text around the match is allowed.
        Dim RateEntryRegEx = New Regex(".+;\d+;.+;\d+;[\d|\.]+;.+", RegexOptions.Compiled)
        ' Lines starting with an apostrophe are treated as comments and skipped even when they
        ' match the rate pattern.
        Dim CommentRegEx = New Regex("^'.*", RegexOptions.Compiled)
        ' Both buttons are disabled before any work so a second import or export cannot be started
        ' until the end of this sub re-enables them.
        FormHandle.BeginInvoke(New ToggleImportCB(AddressOf ToggleImport), False)
        FormHandle.BeginInvoke(New ToggleExportCB(AddressOf ToggleExport), False)
        Try
            ' The whole file is read at once; a missing or locked file goes straight to the outer
            ' Catch, which reports it in the status label.
            Dim CSV_Array() As String = File.ReadAllLines(CSV)
            FormHandle.BeginInvoke(New UpdateReportCB(AddressOf UpdateReport), "CSV file has been read.")
            ' The maximum is the number of lines, and one step is posted per line including
            ' comments and non-matching lines, so the bar reaches the end exactly.
            FormHandle.BeginInvoke(New UpdateProgressBarMaxCB(AddressOf UpdateProgressBarMax), CSV_Array.Length)
            If Not isLT Then
                Using SQL_Connection As New SqlClient.SqlConnection(Conn_Str.ToString)
                    SQL_Connection.Open()
                    Using SQL_Command As SqlClient.SqlCommand = SQL_Connection.CreateCommand
                        For Each element In CSV_Array
                            Try
                                ' Cleared for every line and on a failure, so the Finally below counts
                                ' only what this line ran successfully, not the previous line's command.
                                SQL_Command.CommandText = ""
                                ' Only rate lines that are not comments reach the database; other
                                ' lines only advance the progress bar.
                                If RateEntryRegEx.IsMatch(element) And CommentRegEx.IsMatch(element) = False Then
                                    SQL_Command.Parameters.Clear()
                                    ' Fields are taken by position after splitting on every ';',
                                    ' so a semicolon inside a destination shifts the later fields.
                                    SQL_Command.Parameters.AddWithValue("@Name", element.Split(";")(0).Trim)
                                    SQL_Command.Parameters.AddWithValue("@Prefix", element.Split(";")(1).Trim)
                                    ' Name and prefix together identify a rate row; the count
                                    ' decides between UPDATE and INSERT.
                                    SQL_Command.CommandText = "SELECT Count(*) from Rates Where Name=@Name and Prefix=@Prefix"
                                    ' For "Gold;4420;London;60;0.05;VoIP", an existing Gold/4420
                                    ' row makes this an UPDATE of destination, resolution, price
                                    ' and type; otherwise a new row with those six values is
                                    ' inserted.
                                    If SQL_Command.ExecuteScalar > 0 Then
                                        SQL_Command.CommandText = "UPDATE Rates SET Destination=@Destination, Resolution=@Resolution, Price=@Price, Type=@Type WHERE Name=@Name and Prefix=@Prefix"
                                    Else
                                        SQL_Command.CommandText = "INSERT into Rates values(@Name, @Prefix, @Destination, @Resolution, @Price, @Type)"
                                    End If
                                    ' The remaining parameters are added after the command text is
                                    ' chosen because both the UPDATE and the positional INSERT use
                                    ' all six.
                                    SQL_Command.Parameters.AddWithValue("@Destination", element.Split(";")(2).Trim)
                                    SQL_Command.Parameters.AddWithValue("@Resolution", element.Split(";")(3).Trim)
                                    SQL_Command.Parameters.AddWithValue("@Price", element.Split(";")(4).Trim)
                                    SQL_Command.Parameters.AddWithValue("@Type", element.Split(";")(5).Trim)
                                    ' An existing row with UpdateExistingRate unchecked leaves the
                                    ' command unexecuted, and the Finally below counts it as
                                    ' neither updated nor inserted.
                                    If (SQL_Command.CommandText.Contains("UPDATE") AndAlso UpdateExistingRate.Checked) Or SQL_Command.CommandText.Contains("INSERT") Then SQL_Command.ExecuteNonQuery()
                                End If
                            Catch ex As Exception
                                ' Clearing the text makes the Finally skip counting a line whose
                                ' command failed.
                                SQL_Command.CommandText = ""
                                FormHandle.BeginInvoke(New UpdateReportCB(AddressOf UpdateReport), ex.Message.Replace(vbCrLf, " "))
                            Finally
                                ' Select Case True takes the first true case, so each line adds to
                                ' at most one counter.
                                Select Case True
                                    Case SQL_Command.CommandText.Contains("UPDATE") AndAlso UpdateExistingRate.Checked
                                        UpdateCounter += 1
                                    Case SQL_Command.CommandText.Contains("INSERT")
                                        InsertCounter += 1
                                End Select
                            End Try
                            ' Posted after every line, whether it was written, skipped or failed.
                            FormHandle.BeginInvoke(New ProgressBarPerformProgressCB(AddressOf ProgressBarPerformProgress))
                        Next
                    End Using
                End Using
            Else
                ' SQLite branch; the parsing, upsert and counting rules are the same as the SQL
                ' Server branch above.
                Using Conn As New SQLiteConnection(Conn_StrLT)
                    Conn.Open()
                    Using Cmd As SQLiteCommand = Conn.CreateCommand
                        For Each element In CSV_Array
                            Try
                                Cmd.CommandText = ""
                                If RateEntryRegEx.IsMatch(element) And CommentRegEx.IsMatch(element) = False Then
                                    Cmd.Parameters.Clear()
                                    Cmd.Parameters.AddWithValue("@Name", element.Split(";")(0).Trim)
                                    Cmd.Parameters.AddWithValue("@Prefix", element.Split(";")(1).Trim)
                                    Cmd.CommandText = "SELECT Count(*) from Rates Where Name=@Name and Prefix=@Prefix"
                                    If Cmd.ExecuteScalar > 0 Then
                                        Cmd.CommandText = "UPDATE Rates SET Destination=@Destination, Resolution=@Resolution, Price=@Price, Type=@Type WHERE Name=@Name and Prefix=@Prefix"
                                    Else
                                        Cmd.CommandText = "INSERT into Rates values(@Name, @Prefix, @Destination, @Resolution, @Price, @Type)"
                                    End If
                                    Cmd.Parameters.AddWithValue("@Destination", element.Split(";")(2).Trim)
                                    Cmd.Parameters.AddWithValue("@Resolution", element.Split(";")(3).Trim)
                                    Cmd.Parameters.AddWithValue("@Price", element.Split(";")(4).Trim)
                                    Cmd.Parameters.AddWithValue("@Type", element.Split(";")(5).Trim)
                                    If (Cmd.CommandText.Contains("UPDATE") AndAlso UpdateExistingRate.Checked) Or Cmd.CommandText.Contains("INSERT") Then Cmd.ExecuteNonQuery()
                                End If
                            Catch ex As Exception
                                Cmd.CommandText = ""
                                FormHandle.BeginInvoke(New UpdateReportCB(AddressOf UpdateReport), ex.Message.Replace(vbCrLf, " "))
                            Finally
                                Select Case True
                                    Case Cmd.CommandText.Contains("UPDATE") AndAlso UpdateExistingRate.Checked
                                        UpdateCounter += 1
                                    Case Cmd.CommandText.Contains("INSERT")
                                        InsertCounter += 1
                                End Select
                            End Try
                            FormHandle.BeginInvoke(New ProgressBarPerformProgressCB(AddressOf ProgressBarPerformProgress))
                        Next
                    End Using
                End Using
            End If
            ' Reports the totals in the Report box; lines that failed were already reported one by
            ' one.
            FormHandle.BeginInvoke(New UpdateReportCB(AddressOf UpdateReport), UpdateCounter & " record(s) updated." & vbCrLf & InsertCounter & " record(s) inserted.")
            FormHandle.BeginInvoke(New UpdateStatusCB(AddressOf UpdateStatus), "Import finished...")
            ' Called on this worker thread; it posts its own list updates, so RateList shows the
            ' imported rows of the selected table.
            Update_RateList()
        Catch ex As Exception
            FormHandle.BeginInvoke(New UpdateStatusCB(AddressOf UpdateStatus), ex.Message.Replace(vbCrLf, " "))
        End Try
        ' Runs after success or failure: the bar's maximum goes back to 0 and both buttons are
        ' re-enabled.
        FormHandle.BeginInvoke(New UpdateProgressBarMaxCB(AddressOf UpdateProgressBarMax), 0)
        FormHandle.BeginInvoke(New ToggleImportCB(AddressOf ToggleImport), True)
        FormHandle.BeginInvoke(New ToggleExportCB(AddressOf ToggleExport), True)
    End Sub

    ''' <summary>
    ''' Picks a CSV file, clears the report and starts ImportSub on a background thread so the form
    ''' stays responsive during a long import.
    ''' </summary>
    Private Sub Import_Click(sender As Object, e As EventArgs) Handles Import.Click
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            CSVFile.Text = OpenFileDialog.FileName
            ' Assigning Report directly replaces any earlier report text; this runs on the UI
            ' thread, so no post is needed.
            Report.Text = "Starting import process..."
            If isConn_Str_Initialized Then
                ' The trimmed path is what the thread receives; the existence check below uses the
                ' untrimmed text.
                Dim FilePath = CSVFile.Text.Trim
                If Not CSVFile.Text = "" AndAlso File.Exists(CSVFile.Text) Then
                    ' A background thread does not keep the process alive, so closing the form
                    ' ends an import in progress.
                    Dim ImportThread = New Thread(AddressOf Me.ImportSub) With {
                        .IsBackground = True
                    }
                    ' Start passes the path as an Object, which reaches ImportSub's String
                    ' parameter.
                    ImportThread.Start(FilePath)
                Else
                    FormHandle.BeginInvoke(New UpdateStatusCB(AddressOf UpdateStatus), "File not found...")
                End If
            Else
                FormHandle.BeginInvoke(New UpdateStatusCB(AddressOf UpdateStatus), "SQL Connection is not initialized...")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on a background thread started by Export_Click and writes all rate rows of every table
    ''' to the CSV path in the same six-field format ImportSub reads. Marker rows and rows with zero
    ''' resolution or price are left out.
    ''' </summary>
    Private Sub ExportSub(CSV As String)
        Dim Counter = 0
        Dim Output As String = ""
        FormHandle.BeginInvoke(New UpdateReportCB(AddressOf UpdateReport), "Starting export process...")
        FormHandle.BeginInvoke(New ToggleImportCB(AddressOf ToggleImport), False)
        FormHandle.BeginInvoke(New ToggleExportCB(AddressOf ToggleExport), False)
        Try
            ' Any existing file is deleted before reading, so an export that finds no rows leaves
            ' no file at the path.
            If File.Exists(CSV) Then File.Delete(CSV)
            FormHandle.BeginInvoke(New UpdateReportCB(AddressOf UpdateReport), "Reading rate table.")
            If Not isLT Then
                Using SQL_Connection As New SqlClient.SqlConnection(Conn_Str.ToString)
                    SQL_Connection.Open()
                    Using SQL_Command As SqlClient.SqlCommand = SQL_Connection.CreateCommand
                        ' The same filter as the read below, so the count posted as the bar's
                        ' maximum matches the number of steps posted.
                        SQL_Command.CommandText = "Select Count(*) from Rates WHERE Prefix <> 'Table' and Resolution <> 0 and Price <> 0"
                        ' ExecuteScalar's result is passed through as an Object and converted when
                        ' the posted call binds it to the Integer parameter.
                        FormHandle.BeginInvoke(New UpdateProgressBarMaxCB(AddressOf UpdateProgressBarMax), SQL_Command.ExecuteScalar())
                        ' Covers all tables, not only SelectedTable; each output line starts with
                        ' the table name.
                        SQL_Command.CommandText = "Select * from Rates WHERE Prefix <> 'Table' and Resolution <> 0 and Price <> 0"
                        Using SQL_DataReader = SQL_Command.ExecuteReader
                            While SQL_DataReader.Read
                                ' The price's text form uses the current culture, so a comma
                                ' decimal separator is turned into a dot; "0,05" becomes "0.05",
                                ' which ImportSub's price pattern and RateAdd_Sub accept.
                                Output &= SQL_DataReader(0).ToString & ";" & SQL_DataReader(1).ToString & ";" & SQL_DataReader(2).ToString & ";" & SQL_DataReader(3).ToString & ";" & SQL_DataReader(4).ToString.Replace(",", ".") & ";" & SQL_DataReader(5).ToString & vbCrLf
                                Counter += 1
                                FormHandle.BeginInvoke(New ProgressBarPerformProgressCB(AddressOf ProgressBarPerformProgress))
                            End While
                        End Using
                    End Using
                End Using
            Else
                Using Conn As New SQLiteConnection(Conn_StrLT)
                    Conn.Open()
                    Using Cmd As SQLiteCommand = Conn.CreateCommand
                        Cmd.CommandText = "Select Count(*) from Rates WHERE Prefix <> 'Table' and Resolution <> 0 and Price <> 0"
                        ' The SQLite count is converted to Integer before posting; the rest of
                        ' this branch matches the SQL Server one.
                        FormHandle.BeginInvoke(New UpdateProgressBarMaxCB(AddressOf UpdateProgressBarMax), CInt(Cmd.ExecuteScalar()))
                        Cmd.CommandText = "Select * from Rates WHERE Prefix <> 'Table' and Resolution <> 0 and Price <> 0"
                        Using DR As SQLiteDataReader = Cmd.ExecuteReader
                            While DR.Read
                                Output &= DR(0).ToString & ";" & DR(1).ToString & ";" & DR(2).ToString & ";" & DR(3).ToString & ";" & DR(4).ToString.Replace(",", ".") & ";" & DR(5).ToString & vbCrLf
                                Counter += 1
                                FormHandle.BeginInvoke(New ProgressBarPerformProgressCB(AddressOf ProgressBarPerformProgress))
                            End While
                        End Using
                    End Using
                End Using
            End If
            ' The whole output is written at once, and only when at least one row was read.
            If Not Output = "" Then File.WriteAllText(CSV, Output)
            FormHandle.BeginInvoke(New UpdateReportCB(AddressOf UpdateReport), Counter & " record(s) exportes.")
            FormHandle.BeginInvoke(New UpdateStatusCB(AddressOf UpdateStatus), "Export finished...")
        Catch ex As Exception
            FormHandle.BeginInvoke(New UpdateStatusCB(AddressOf UpdateStatus), ex.Message.Replace(vbCrLf, " ") & " (Export)")
        End Try
        FormHandle.BeginInvoke(New UpdateProgressBarMaxCB(AddressOf UpdateProgressBarMax), 0)
        FormHandle.BeginInvoke(New ToggleImportCB(AddressOf ToggleImport), True)
        FormHandle.BeginInvoke(New ToggleExportCB(AddressOf ToggleExport), True)
    End Sub

    ''' <summary>
    ''' Picks a target CSV path and starts ExportSub on a background thread with the trimmed path.
    ''' </summary>
    Private Sub Export_Click(sender As Object, e As EventArgs) Handles Export.Click
        If SaveFileDialog.ShowDialog() = DialogResult.OK Then
            CSVFile.Text = SaveFileDialog.FileName
            If isConn_Str_Initialized Then
                ' The trimmed text is written back so the box shows the exact path passed to the
                ' thread.
                CSVFile.Text = CSVFile.Text.Trim
                If Not CSVFile.Text = "" Then
                    Dim FilePath = CSVFile.Text
                    Dim ExportThread As New Thread(AddressOf Me.ExportSub) With {
                        .IsBackground = True
                    }
                    ExportThread.Start(FilePath)
                Else
                    Status_Label.Text = "File not found..."
                End If
            Else
                Status_Label.Text = "SQL Connection is not initialized..."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes every selected rate row of the current table after a Yes in the confirmation box,
    ''' then reloads RateList. Used by the Delete button and the Delete key on RateList.
    ''' </summary>
    Private Sub RateDelete_Sub()
        ' Only Yes continues; No, Cancel or an empty selection ends the sub before any database
        ' work.
        If RateList.SelectedItems.Count = 0 OrElse Not MsgBox("Are you sure to delete selected rate(s)?", MsgBoxStyle.YesNoCancel, "Confirm deletion") = MsgBoxResult.Yes Then Exit Sub
        If isConn_Str_Initialized Then
            ' An empty SelectedTable also stops here silently, since the rows shown then belong to
            ' no chosen table.
            If RateList.SelectedItems.Count > 0 And Not SelectedTable = "" Then
                Try
                    If Not isLT Then
                        Using SQL_Connection As New SqlClient.SqlConnection(Conn_Str.ToString)
                            SQL_Connection.Open()
                            Using SQL_Command As SqlClient.SqlCommand = SQL_Connection.CreateCommand
                                ' One connection and command serve all selected rows; the
                                ' parameters are cleared per row so each DELETE gets only its own
                                ' name and prefix.
                                For Each Item As ListViewItem In RateList.SelectedItems
                                    ' Matches on name and prefix only, so the row's type does not
                                    ' restrict the delete.
                                    SQL_Command.CommandText = "DELETE from Rates where [Name] = @Name and Prefix = @Prefix"
                                    SQL_Command.Parameters.Clear()
                                    SQL_Command.Parameters.AddWithValue("@Name", SelectedTable)
                                    SQL_Command.Parameters.AddWithValue("@Prefix", Item.Text)
                                    SQL_Command.ExecuteNonQuery()
                                Next
                            End Using
                        End Using
                    Else
                        Using Conn As New SQLiteConnection(Conn_StrLT)
                            Conn.Open()
                            Using Cmd As SQLiteCommand = Conn.CreateCommand
                                For Each Item As ListViewItem In RateList.SelectedItems
                                    Cmd.CommandText = "DELETE from Rates where [Name] = @Name and Prefix = @Prefix"
                                    Cmd.Parameters.Clear()
                                    Cmd.Parameters.AddWithValue("@Name", SelectedTable)
                                    Cmd.Parameters.AddWithValue("@Prefix", Item.Text)
                                    Cmd.ExecuteNonQuery()
                                Next
                            End Using
                        End Using
                    End If
                    ' Reloads the list so the deleted prefixes disappear; the status text is set
                    ' afterwards on this thread and may be replaced by the count posted by
                    ' Update_RateList.
                    Update_RateList()
                    Status_Label.Text = "Selected rate(s) for the table '" & SelectedTable & "' has been deleted..."
                Catch ex As Exception
                    Status_Label.Text = ex.Message.Replace(vbCrLf, " ")
                End Try
            End If
        Else
            Status_Label.Text = "SQL Connection is not initialized..."
        End If
    End Sub

    ''' <summary>
    ''' Button entry point for rate deletion.
    ''' </summary>
    Private Sub RateDelete_Click(sender As Object, e As EventArgs) Handles RateDelete.Click
        RateDelete_Sub()
    End Sub

    ''' <summary>
    ''' Pressing Delete in RateList deletes the selected rates.
    ''' </summary>
    Private Sub RateDelete_KeyDown(sender As Object, e As KeyEventArgs) Handles RateList.KeyDown
        If e.KeyCode = Keys.Delete Then RateDelete_Sub()
    End Sub

    ''' <summary>
    ''' Writes the four edit boxes into the selected table as an update when the prefix is already
    ''' listed in RateList, otherwise as an insert, then reloads the list. Used by the Add button
    ''' and the Enter key in the edit boxes.
    ''' </summary>
    Private Sub RateAdd_Sub()
        PFix.Text = PFix.Text.Trim
        Dest.Text = Dest.Text.Trim
        Res.Text = Res.Text.Trim
        ' A comma in the price becomes a dot, so "1,5" is stored as "1.5".
        Prc.Text = Prc.Text.Trim.Replace(",", ".")
        ' Rejects the placeholder words shown by the focus handlers and requires a chosen table, a
        ' prefix without spaces and a non-empty destination; resolution must contain a digit and
        ' not be "0", and price must contain a digit, dot or '|' or be "0". The patterns are not
        ' anchored, so surrounding text still passes.
        If Not SelectedTable = "" AndAlso Not PFix.Text.Contains(" ") AndAlso Not PFix.Text.ToLowerInvariant = "prefix" AndAlso Not Dest.Text = "" AndAlso Not Dest.Text.ToLowerInvariant = "destination" AndAlso Regex.IsMatch(Res.Text, "\d+") AndAlso Not Res.Text = "0" AndAlso Not Res.Text.ToLowerInvariant() = "resolution" AndAlso (Regex.IsMatch(Prc.Text, "[\d|\.]+") Or Prc.Text = "0") AndAlso Not Prc.Text.ToLowerInvariant() = "price" Then
            If isConn_Str_Initialized Then
                Try
                    If Not isLT Then
                        Using SQL_Connection As New SqlClient.SqlConnection(Conn_Str.ToString)
                            SQL_Connection.Open()
                            Using SQL_Command As SqlClient.SqlCommand = SQL_Connection.CreateCommand
                                ' Item keys are the trimmed prefixes set by Update_RateList, so
                                ' the choice depends on RateList showing the current table's rows.
                                If RateList.Items.ContainsKey(PFix.Text) Then
                                    ' The update also matches the stored type with
                                    ' SelectedTableType, so it only changes a row whose type
                                    ' equals the selected table's type.
                                    SQL_Command.CommandText = "UPDATE Rates SET Destination=@Destination, Resolution=@Resolution, Price=@Price WHERE Name=@Name and Prefix=@Prefix and Type=@Type"
                                    Status_Label.Text = "Rate entry '" & Dest.Text & "' for the table '" & SelectedTable & "' has been updated..."
                                Else
                                    SQL_Command.CommandText = "INSERT into Rates values(@Name, @Prefix, @Destination, @Resolution, @Price, @Type)"
                                    Status_Label.Text = "New rate entry '" & Dest.Text & "' for the table '" & SelectedTable & "' has been inserted..."
                                End If
                                ' All six parameters are added for both commands; the UPDATE uses
                                ' only the ones named in its text.
                                SQL_Command.Parameters.AddWithValue("@Name", SelectedTable)
                                SQL_Command.Parameters.AddWithValue("@Prefix", PFix.Text)
                                SQL_Command.Parameters.AddWithValue("@Destination", Dest.Text)
                                SQL_Command.Parameters.AddWithValue("@Resolution", Res.Text)
                                SQL_Command.Parameters.AddWithValue("@Price", Prc.Text)
                                SQL_Command.Parameters.AddWithValue("@Type", SelectedTableType)
                                SQL_Command.ExecuteNonQuery()
                            End Using
                        End Using
                    Else
                        Using Conn As New SQLiteConnection(Conn_StrLT)
                            Conn.Open()
                            Using Cmd As SQLiteCommand = Conn.CreateCommand
                                If RateList.Items.ContainsKey(PFix.Text) Then
                                    Cmd.CommandText = "UPDATE Rates SET Destination=@Destination, Resolution=@Resolution, Price=@Price WHERE Name=@Name and Prefix=@Prefix and Type=@Type"
                                    Status_Label.Text = "Rate entry '" & Dest.Text & "' for the table '" & SelectedTable & "' has been updated..."
                                Else
                                    Cmd.CommandText = "INSERT into Rates values(@Name, @Prefix, @Destination, @Resolution, @Price, @Type)"
                                    Status_Label.Text = "New rate entry '" & Dest.Text & "' for the table '" & SelectedTable & "' has been inserted..."
                                End If
                                Cmd.Parameters.AddWithValue("@Name", SelectedTable)
                                Cmd.Parameters.AddWithValue("@Prefix", PFix.Text)
                                Cmd.Parameters.AddWithValue("@Destination", Dest.Text)
                                Cmd.Parameters.AddWithValue("@Resolution", Res.Text)
                                Cmd.Parameters.AddWithValue("@Price", Prc.Text)
                                Cmd.Parameters.AddWithValue("@Type", SelectedTableType)
                                Cmd.ExecuteNonQuery()
                            End Using
                        End Using
                    End If
                    ' Reloads the list so the new or changed row is shown; the status set above
                    ' stays unless the reload posts its own message.
                    Update_RateList()
                Catch ex As Exception
                    ' The status text set before execution is replaced by the error when the
                    ' command fails.
                    Status_Label.Text = ex.Message()
                End Try
            Else
                Status_Label.Text = "SQL Connection is not initialized..."
            End If
        Else
            ' Any failed check from the condition above ends here without touching the database.
            Status_Label.Text = "Invalid parameter(s) specified for the new rate entry..."
        End If
    End Sub

    Private Sub RateAdd_Click(sender As Object, e As EventArgs) Handles RateAdd.Click
        RateAdd_Sub()
    End Sub

    ''' <summary>
    ''' Enter in any of the four rate boxes runs the same save as the Add button.
    ''' </summary>
    Private Sub RateAdd_KeyDown(sender As Object, e As KeyEventArgs) Handles PFix.KeyDown, Dest.KeyDown, Res.KeyDown, Prc.KeyDown
        If e.KeyCode = Keys.Enter Then RateAdd_Sub()
    End Sub

    ''' <summary>
    ''' Shows a hint in the status label in blue, first saving the current status text in
    ''' OldMessage; the next three fields have the same hover pattern.
    ''' </summary>
    Private Sub PFix_Hover(sender As Object, e As EventArgs) Handles PFix.MouseHover
        OldMessage = Status_Label.Text
        Status_Label.ForeColor = Color.Blue
        Status_Label.Text = "Enter prefix"
    End Sub

    ''' <summary>
    ''' Removes the "Prefix" placeholder when the box gains focus so typing starts empty; the
    ''' comparison ignores case and surrounding spaces.
    ''' </summary>
    Private Sub PFix_GotFocus(sender As Object, e As EventArgs) Handles PFix.GotFocus
        If PFix.Text.Trim.ToLower = "prefix" Then
            PFix.Text = ""
            PFix.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Restores the grey "Prefix" placeholder when the box is left blank; RateAdd_Sub rejects this
    ''' word as a prefix.
    ''' </summary>
    Private Sub PFix_LostFocus(sender As Object, e As EventArgs) Handles PFix.LostFocus
        If PFix.Text.Trim = "" Then
            PFix.Text = "Prefix"
            PFix.ForeColor = Color.Silver
        End If
    End Sub

    ''' <summary>
    ''' Any text other than the placeholder is shown in black, including text put in by
    ''' RateList_Click.
    ''' </summary>
    Private Sub PFix_TextChanged(sender As Object, e As EventArgs) Handles PFix.TextChanged
        If Not PFix.Text.Trim.ToLower = "prefix" Then
            PFix.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Price hover hint, same pattern as PFix_Hover.
    ''' </summary>
    Private Sub Prc_Hover(sender As Object, e As EventArgs) Handles Prc.MouseHover
        OldMessage = Status_Label.Text
        Status_Label.ForeColor = Color.Blue
        Status_Label.Text = "Enter price"
    End Sub

    ''' <summary>
    ''' Price placeholder handling follows the same rules as the prefix box, with the word "Price".
    ''' </summary>
    Private Sub Prc_GotFocus(sender As Object, e As EventArgs) Handles Prc.GotFocus
        If Prc.Text.Trim.ToLower = "price" Then
            Prc.Text = ""
            Prc.ForeColor = Color.Black
        End If
    End Sub

    Private Sub Prc_LostFocus(sender As Object, e As EventArgs) Handles Prc.LostFocus
        If Prc.Text.Trim = "" Then
            Prc.Text = "Price"
            Prc.ForeColor = Color.Silver
        End If
    End Sub

    Private Sub Prc_TextChanged(sender As Object, e As EventArgs) Handles Prc.TextChanged
        If Not Prc.Text.Trim.ToLower = "price" Then Prc.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Destination hover hint, same pattern as PFix_Hover.
    ''' </summary>
    Private Sub Dest_Hover(sender As Object, e As EventArgs) Handles Dest.MouseHover
        OldMessage = Status_Label.Text
        Status_Label.ForeColor = Color.Blue
        Status_Label.Text = "Enter destination"
    End Sub

    ''' <summary>
    ''' Destination placeholder handling follows the prefix box rules with the word "Destination".
    ''' </summary>
    Private Sub Dest_GotFocus(sender As Object, e As EventArgs) Handles Dest.GotFocus
        If Dest.Text.Trim.ToLower = "destination" Then
            Dest.Text = ""
            Dest.ForeColor = Color.Black
        End If
    End Sub

    Private Sub Dest_LostFocus(sender As Object, e As EventArgs) Handles Dest.LostFocus
        If Dest.Text.Trim = "" Then
            Dest.Text = "Destination"
            Dest.ForeColor = Color.Silver
        End If
    End Sub

    Private Sub Dest_TextChanged(sender As Object, e As EventArgs) Handles Dest.TextChanged
        If Not Dest.Text.Trim.ToLower = "destination" Then
            Dest.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Resolution hover hint, same pattern as PFix_Hover.
    ''' </summary>
    Private Sub Res_Hover(sender As Object, e As EventArgs) Handles Res.MouseHover
        OldMessage = Status_Label.Text
        Status_Label.ForeColor = Color.Blue
        Status_Label.Text = "Enter resolution"
    End Sub

    ''' <summary>
    ''' Resolution placeholder handling follows the prefix box rules with the word "Resolution".
    ''' </summary>
    Private Sub Res_GotFocus(sender As Object, e As EventArgs) Handles Res.GotFocus
        If Res.Text.Trim.ToLower = "resolution" Then
            Res.Text = ""
            Res.ForeColor = Color.Black
        End If
    End Sub

    Private Sub Res_LostFocus(sender As Object, e As EventArgs) Handles Res.LostFocus
        If Res.Text.Trim = "" Then
            Res.Text = "Resolution"
            Res.ForeColor = Color.Silver
        End If
    End Sub

    Private Sub Res_TextChanged(sender As Object, e As EventArgs) Handles Res.TextChanged
        If Not Res.Text.Trim.ToLower = "resolution" Then
            Res.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Moves keyboard focus back to RateList after the splitter moves, so the Delete key keeps
    ''' acting on the rate list.
    ''' </summary>
    Private Sub RatesSplitContainer_SplitterMoved(sender As Object, e As SplitterEventArgs)
        RateList.Focus()
    End Sub

    ''' <summary>
    ''' Fills the four edit boxes from the first selected row.
    ''' </summary>
    Private Sub RateList_Click(sender As Object, e As EventArgs) Handles RateList.Click
        ' Nothing is copied when the click leaves no row selected.
        If Not RateList.SelectedItems.Count = 0 Then
            ' The row's text is its prefix; editing the other boxes and saving then updates this
            ' prefix because RateAdd_Sub finds it as a key.
            PFix.Text = RateList.SelectedItems(0).Text
            ' Sub-item 0 is the prefix itself, so destination, resolution and price sit at indexes
            ' 1 to 3, as Update_RateList added them.
            Dest.Text = RateList.SelectedItems(0).SubItems(1).Text
            Res.Text = RateList.SelectedItems(0).SubItems(2).Text
            Prc.Text = RateList.SelectedItems(0).SubItems(3).Text
        End If
    End Sub

    ''' <summary>
    ''' Runs the table search from the search box; the type filter comes from TableTypeSearch inside
    ''' Update_TableList.
    ''' </summary>
    Private Sub TableSearch_Button_Sub()
        TableSearch.Text = TableSearch.Text.Trim
        If TableSearch.Text = "" Then
            ' An empty box becomes "%", giving the pattern "%%", which lists every table of the
            ' chosen type.
            Update_TableList("%")
        Else
            Update_TableList(TableSearch.Text)
        End If
    End Sub

    Private Sub TableSearch_Button_Click(sender As Object, e As EventArgs) Handles TableSearch_Button.Click
        TableSearch_Button_Sub()
    End Sub

    ''' <summary>
    ''' Enter in either search box runs the search.
    ''' </summary>
    Private Sub TableSearch_Button_KeyDown(sender As Object, e As KeyEventArgs) Handles TableSearch.KeyDown, TableTypeSearch.KeyDown
        If e.KeyCode = Keys.Enter Then TableSearch_Button_Sub()
    End Sub

    ''' <summary>
    ''' Deletes every row of each selected table after a Yes in the confirmation box, then re-runs
    ''' the table search. Used by the Delete button and the Delete key on TableList.
    ''' </summary>
    Private Sub Table_Delete_Sub()
        If TableList.SelectedItems.Count = 0 OrElse Not MsgBox("Are you sure to delete selected table(s)?", MsgBoxStyle.YesNoCancel, "Confirm deletion") = MsgBoxResult.Yes Then Exit Sub
        If isConn_Str_Initialized Then
            If TableList.SelectedItems.Count > 0 Then
                Try
                    If Not isLT Then
                        Using SQL_Connection As New SqlClient.SqlConnection(Conn_Str.ToString)
                            SQL_Connection.Open()
                            Using Command As SqlClient.SqlCommand = SQL_Connection.CreateCommand
                                For Each Item As ListViewItem In TableList.SelectedItems
                                    ' Matching only on name removes the marker row and all rate
                                    ' rows of that table, of every type.
                                    Command.CommandText = "DELETE from Rates where [Name] = @Name"
                                    Command.Parameters.Clear()
                                    Command.Parameters.AddWithValue("@Name", Item.Text)
                                    Command.ExecuteNonQuery()
                                Next
                            End Using
                        End Using
                    Else
                        Using Conn As New SQLiteConnection(Conn_StrLT)
                            Conn.Open()
                            Using Cmd As SQLiteCommand = Conn.CreateCommand
                                For Each Item As ListViewItem In TableList.SelectedItems
                                    Cmd.CommandText = "DELETE from Rates where [Name] = @Name"
                                    Cmd.Parameters.Clear()
                                    Cmd.Parameters.AddWithValue("@Name", Item.Text)
                                    Cmd.ExecuteNonQuery()
                                Next
                            End Using
                        End Using
                    End If
                    Status_Label.Text = "Selected rate table(s) has been deleted..."
                    ' Re-runs the current search so the deleted names disappear.
                    Update_TableList(TableSearch.Text)
                    ' Cleared after the reload because Update_TableList keeps the old selection
                    ' when exactly one table remains listed.
                    SelectedTable = ""
                Catch ex As Exception
                    Status_Label.Text = ex.Message
                End Try
            End If
        Else
            Status_Label.Text = "SQL Connection is not initialized..."
        End If
    End Sub

    Private Sub Table_Delete_Click(sender As Object, e As EventArgs) Handles Table_Delete.Click
        Table_Delete_Sub()
    End Sub

    ''' <summary>
    ''' Pressing Delete in TableList deletes the selected tables.
    ''' </summary>
    Private Sub Table_Delete_KeyDown(sender As Object, e As KeyEventArgs) Handles TableList.KeyDown
        If e.KeyCode = Keys.Delete Then Table_Delete_Sub()
    End Sub

    ''' <summary>
    ''' Creates a table by inserting its marker row, or changes the type of every row of an already
    ''' listed table with that name, then reloads TableList and reselects the table. Used by the Add
    ''' button and Enter in the name or type box.
    ''' </summary>
    Private Sub Table_Add_Sub()
        Dim m As String = ""
        EditTableName.Text = EditTableName.Text.Trim
        ' The placeholder text "Enter table name" counts as no name.
        If Not EditTableName.Text = "" AndAlso Not EditTableName.Text.ToLowerInvariant = "enter table name" Then
            If isConn_Str_Initialized Then
                Try
                    ' Lists tables starting with the entered name under the current type filter,
                    ' so the ContainsKey check below sees whether this exact name is listed.
                    Update_TableList(EditTableName.Text)
                    If Not isLT Then
                        Using SQL_Connection As New SqlClient.SqlConnection(Conn_Str.ToString)
                            SQL_Connection.Open()
                            Using Command As SqlClient.SqlCommand = SQL_Connection.CreateCommand
                                ' ContainsKey ignores letter case, so typing "gold" when "Gold" is
                                ' listed takes the update path.
                                If TableList.Items.ContainsKey(EditTableName.Text) Then
                                    ' Changes the type of the marker row and every rate row of the
                                    ' table at once.
                                    Command.CommandText = "UPDATE Rates SET [Type]=@Type WHERE [Name]=@Name"
                                    ' Uses the listed item's text, so the stored spelling "Gold"
                                    ' is used even when "gold" was typed.
                                    Command.Parameters.AddWithValue("@Name", TableList.Items(EditTableName.Text).Text)
                                    m = "Rate table '" & EditTableName.Text & "' has been updated..."
                                Else
                                    ' A name not listed under the current type filter gets a new
                                    ' marker row with the type from EditTableType.
                                    Command.CommandText = "INSERT into Rates values(@Name, 'Table', '', 0, 0, @Type)"
                                    Command.Parameters.AddWithValue("@Name", EditTableName.Text)
                                    m = "Rate table '" & EditTableName.Text & "' has been created..."
                                End If
                                ' Both commands need the type, so it is added after the branch.
                                Command.Parameters.AddWithValue("@Type", EditTableType.Text)
                                Command.ExecuteNonQuery()
                            End Using
                        End Using
                    Else
                        Using Conn As New SQLiteConnection(Conn_StrLT)
                            Conn.Open()
                            Using Cmd As SQLiteCommand = Conn.CreateCommand
                                If TableList.Items.ContainsKey(EditTableName.Text) Then
                                    Cmd.CommandText = "UPDATE Rates SET [Type]=@Type WHERE [Name]=@Name"
                                    Cmd.Parameters.AddWithValue("@Name", TableList.Items(EditTableName.Text).Text)
                                    m = "Rate table '" & EditTableName.Text & "' has been updated..."
                                Else
                                    Cmd.CommandText = "INSERT into Rates values(@Name, 'Table', '', 0, 0, @Type)"
                                    Cmd.Parameters.AddWithValue("@Name", EditTableName.Text)
                                    m = "Rate table '" & EditTableName.Text & "' has been created..."
                                End If
                                Cmd.Parameters.AddWithValue("@Type", EditTableType.Text)
                                Cmd.ExecuteNonQuery()
                            End Using
                        End Using
                    End If
                Catch ex As Exception
                    ' The message replaces the success text and is shown by the Finally below.
                    m = ex.Message.Replace(vbCrLf, " ")
                Finally
                    ' The list is re-queried and the named table, when listed, is focused and
                    ' selected again.
                    Update_TableList(EditTableName.Text)
                    If TableList.Items.ContainsKey(EditTableName.Text) Then
                        ' Find returns all items with that key; the first is focused and selected.
                        TableList.FocusedItem = TableList.Items.Find(EditTableName.Text, False)(0)
                        TableList.FocusedItem.Selected = True
                    End If
                    Status_Label.Text = m
                End Try
            Else
                Status_Label.Text = "SQL Connection is not initialized..."
            End If
        End If
    End Sub

    Private Sub Table_Add_Click(sender As Object, e As EventArgs) Handles Table_Add.Click
        Table_Add_Sub()
    End Sub

    ''' <summary>
    ''' Enter in the table name or type box runs the same add or update as the button.
    ''' </summary>
    Private Sub Table_Add_KeyDown(sender As Object, e As KeyEventArgs) Handles EditTableType.KeyDown, EditTableName.KeyDown
        If e.KeyCode = Keys.Enter Then Table_Add_Sub()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox.Visible = True
    End Sub

    ''' <summary>
    ''' Opens the manual by file name through the shell; any failure to start it is reported in the
    ''' status label instead.
    ''' </summary>
    Private Sub ManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManualToolStripMenuItem.Click
        Try
            System.Diagnostics.Process.Start("RE-Manual.pdf")
        Catch ex As Exception
            Status_Label.Text = "Can not find Rate Editor Manual..."
        End Try

    End Sub

    ''' <summary>
    ''' Table name placeholder handling follows the same rules as the rate boxes, with "Enter table
    ''' name".
    ''' </summary>
    Private Sub EditTableName_TextChanged(sender As Object, e As EventArgs) Handles EditTableName.TextChanged
        If Not EditTableName.Text.Trim.ToLowerInvariant = "enter table name" Then EditTableName.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Clears the placeholder on focus so the typed name starts empty.
    ''' </summary>
    Private Sub EditTableName_GotFocus(sender As Object, e As EventArgs) Handles EditTableName.GotFocus
        If EditTableName.Text.Trim.ToLowerInvariant = "enter table name" Then
            EditTableName.Text = ""
            EditTableName.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Restores the grey placeholder when the name box is left blank.
    ''' </summary>
    Private Sub EditTableName_LostFocus(sender As Object, e As EventArgs) Handles EditTableName.LostFocus
        If EditTableName.Text.Trim = "" Then
            EditTableName.Text = "Enter table name"
            EditTableName.ForeColor = Color.Silver
        End If
    End Sub

    ''' <summary>
    ''' Passes the trimmed phone number and credit, with the rate table in CARateTable, to the
    ''' services call for the active database, and shows its result followed by " seconds".
    ''' </summary>
    Private Sub CalculateCA()
        CAPhoneNumber.Text = CAPhoneNumber.Text.Trim
        Credit.Text = Credit.Text.Trim
        Try
            ' Both inputs must be non-empty; otherwise nothing is shown or changed.
            If Not CAPhoneNumber.Text = "" AndAlso Not Credit.Text = "" Then
                If Not isLT Then
                    Using SQL_Connection As New SqlClient.SqlConnection(Conn_Str.ToString)
                        SQL_Connection.Open()
                        Dim TRServices = New TRServices.Services
                        ' The phone number is passed in three argument positions together with the
                        ' open connection, which stays open only for this call.
                        AuthorizedAmount.Text = TRServices.AuthorizedAmount(CAPhoneNumber.Text, CAPhoneNumber.Text, CAPhoneNumber.Text, CARateTable.Text, Credit.Text, 0, SQL_Connection) & " seconds"
                    End Using
                Else
                    Using Conn As New SQLiteConnection(Conn_StrLT)
                        Conn.Open()
                        Dim TRServicesLT = New TRServicesLT.Services
                        AuthorizedAmount.Text = TRServicesLT.AuthorizedAmount(CAPhoneNumber.Text, CAPhoneNumber.Text, CAPhoneNumber.Text, CARateTable.Text, Credit.Text, 0, Conn) & " seconds"
                    End Using
                End If
            End If
        Catch ex As Exception
            ' Errors from the call or the connection are shown in the status label with line
            ' breaks removed.
            Status_Label.Text = ex.Message.Replace(vbCrLf, "")
        End Try
    End Sub

    Private Sub CalculateCAButton_Click(sender As Object, e As EventArgs) Handles CalculateCAButton.Click
        CalculateCA()
    End Sub

    Private Sub CAPhoneNumber_KeyDown(sender As Object, e As KeyEventArgs) Handles CAPhoneNumber.KeyDown, Credit.KeyDown
        If e.KeyCode = Keys.Enter Then CalculateCA()
    End Sub

    ''' <summary>
    ''' Passes the trimmed phone number and used seconds, with the rate table in CCRateTable, to the
    ''' services call for the active database and shows its result as returned.
    ''' </summary>
    Private Sub CalculateCC()
        CCPhoneNumber.Text = CCPhoneNumber.Text.Trim
        UsedSeconds.Text = UsedSeconds.Text.Trim
        Try
            If Not CCPhoneNumber.Text = "" AndAlso Not UsedSeconds.Text = "" Then
                If Not isLT Then
                    Using SQL_Connection As New SqlClient.SqlConnection(Conn_Str.ToString)
                        SQL_Connection.Open()
                        Dim TRServices = New TRServices.Services
                        ' Same argument pattern as CalculateCA, with used seconds in place of
                        ' credit.
                        ChargedAmount.Text = TRServices.ChargedAmount(CCPhoneNumber.Text, CCPhoneNumber.Text, CCPhoneNumber.Text, CCRateTable.Text, UsedSeconds.Text, 0, SQL_Connection)
                    End Using
                Else
                    Using Conn As New SQLiteConnection(Conn_StrLT)
                        Conn.Open()
                        Dim TRServicesLT = New TRServicesLT.Services
                        ChargedAmount.Text = TRServicesLT.ChargedAmount(CCPhoneNumber.Text, CCPhoneNumber.Text, CCPhoneNumber.Text, CCRateTable.Text, UsedSeconds.Text, 0, Conn)
                    End Using
                End If
            End If
        Catch ex As Exception
            Status_Label.Text = ex.Message.Replace(vbCrLf, "")
        End Try
    End Sub

    Private Sub CalculateCCButton_Click(sender As Object, e As EventArgs) Handles CalculateCCButton.Click
        CalculateCC()
    End Sub

    Private Sub CCPhoneNumber_KeyDown(sender As Object, e As KeyEventArgs) Handles CCPhoneNumber.KeyDown, UsedSeconds.KeyDown
        If e.KeyCode = Keys.Enter Then CalculateCC()
    End Sub

    ''' <summary>
    ''' Each header click sorts RateList by that column's text.
    ''' </summary>
    Private Sub RateList_ColumnClick(o As Object, e As ColumnClickEventArgs) Handles RateList.ColumnClick
        ' Assigning a new sorter makes the list view sort at once; prices and resolutions are
        ' compared as text, not numbers.
        Me.RateList.ListViewItemSorter = New ListViewItemComparer(e.Column)
    End Sub

    ''' <summary>
    ''' Signatures for the UI helpers posted with BeginInvoke; each matches the helper of the same
    ''' name without the CB suffix.
    ''' </summary>
    Public Delegate Sub UpdateStatusCB(Message As String)
    Public Delegate Sub UpdateReportCB(Message As String)
    Public Delegate Sub UpdateProgressBarMaxCB(Max As Integer)
    Public Delegate Sub ProgressBarPerformProgressCB()
    Public Delegate Sub ResetRateListCB()
    Public Delegate Sub Add2RateListCB(CBListViewItem As ListViewItem)
    Public Delegate Sub ToggleImportCB(Enable As Boolean)
    Public Delegate Sub ToggleExportCB(Enable As Boolean)
End Class
