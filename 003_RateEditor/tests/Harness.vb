Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the Rate Editor's own default form as the program does. My.Forms is per thread, so each
''' test runs on a thread of its own and gets a new default form; the ini beside the host exe picks
''' the backend and the working directory is a new folder, so the SQLite file starts empty.
''' </summary>
Friend Module Harness
    Friend ReadOnly IniFolder As String = Global.RateEditor.My.MyProject.Application.Info.DirectoryPath

    Friend Sub OnUiThread(body As Action)
        Dim Failure As Exception = Nothing
        Dim UiThread As New Thread(Sub()
                                       Try
                                           body()
                                       Catch ex As Exception
                                           Failure = ex
                                       Finally
                                           If StandIn IsNot Nothing Then StandIn.Kill()
                                           StandIn = Nothing
                                       End Try
                                   End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.Start()
        UiThread.Join()
        If Failure IsNot Nothing Then Throw New Exception(Failure.Message, Failure)
    End Sub

    Private StandIn As Process

    ''' <summary>
    ''' Writes the ini that selects the backend ("LT", "SQL" or "" for none) and starts the form. For
    ''' "SQL" the SQL Server stand-in of stubs/ serves a new database file for user "re", password
    ''' "secret"; the ini carries the given password, encrypted as the program expects if asked.
    ''' </summary>
    Friend Function StartForm(backend As String, Optional password As String = "secret", Optional encrypt As Boolean = False) As Global.RateEditor.RateEditor
        Directory.SetCurrentDirectory(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "re-" & Guid.NewGuid.ToString("N"))).FullName)
        File.Delete(Path.Combine(IniFolder, "TekRADIUS.ini"))
        File.Delete(Path.Combine(IniFolder, "TekRADIUSLT.ini"))
        If backend = "LT" Then File.WriteAllText(Path.Combine(IniFolder, "TekRADIUSLT.ini"), "")
        If backend = "SQL" Then
            Dim Port = StartStandIn()
            If encrypt Then password = EncryptPassword(password, "re")
            File.WriteAllLines(Path.Combine(IniFolder, "TekRADIUS.ini"), {"[Database]", "SQL_Server=127.0.0.1," & Port, "Catalog=Rates", "Username=re", "Password=" & password, "EncryptPasswords=" & If(encrypt, 1, 0)})
        End If
        Dim Form = Global.RateEditor.My.MyProject.Forms.RateEditor
        Form.Show()
        Pump()
        Return Form
    End Function

    Private Function StartStandIn() As Integer
        Dim Probe As New TcpListener(IPAddress.Loopback, 0)
        Probe.Start()
        Dim Port = CType(Probe.LocalEndpoint, IPEndPoint).Port
        Probe.Stop()
        Dim Root = New DirectoryInfo(IniFolder)
        While Not Directory.Exists(Path.Combine(Root.FullName, "stubs"))
            Root = Root.Parent
        End While
        Dim Dll = Directory.GetFiles(Path.Combine(Root.FullName, "stubs", "SqlServerStandIn", "bin"), "SqlServerStandIn.dll", SearchOption.AllDirectories).First()
        StandIn = Process.Start(New ProcessStartInfo("dotnet", String.Format("""{0}"" {1} re secret standin.db", Dll, Port)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        StandIn.StandardOutput.ReadLine()
        Return Port
    End Function

    ''' <summary>The ini's password encryption: Triple DES keyed by the hash of the lowercased user name.</summary>
    Private Function EncryptPassword(plain As String, user As String) As String
        Dim Key = BitConverter.ToString(MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(user)), 0, 8).Replace("-", "").ToLower
        Dim Sha = SHA1.Create()
        Dim TripleDes As New TripleDESCryptoServiceProvider With {
            .Key = Sha.ComputeHash(Encoding.Unicode.GetBytes(Key)).Concat(New Byte(3) {}).ToArray(),
            .IV = Sha.ComputeHash(New Byte() {}).Take(8).ToArray()
        }
        Dim Bytes = Encoding.Unicode.GetBytes(plain)
        Return Convert.ToBase64String(TripleDes.CreateEncryptor().TransformFinalBlock(Bytes, 0, Bytes.Length))
    End Function

    ''' <summary>Lets the posts queued through BeginInvoke land.</summary>
    Friend Sub Pump(Optional milliseconds As Integer = 300)
        Dim Until = DateTime.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While DateTime.Now < Until
    End Sub

    ''' <summary>Raises a control's event as the user's click or key would, through its On... method.</summary>
    Friend Sub Raise(target As Control, method As String, args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
        Pump()
    End Sub
    ''' <summary>Answers the next confirmation box with its Yes button, as the user would.</summary>
    Friend Sub AnswerYes()
        Dim Clock As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler Clock.Tick, Sub()
                                   For Each Dialog As Form In Application.OpenForms
                                       Dim Yes = Dialog.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                                       If Yes IsNot Nothing Then
                                           Clock.Dispose()
                                           Yes.PerformClick()
                                           Exit Sub
                                       End If
                                   Next
                               End Sub
        Clock.Start()
    End Sub

    ''' <summary>Runs one of the form's worker routines on its own thread, as its click handler does.</summary>
    Friend Sub RunWorker(form As Form, routine As String, path As String)
        Dim Method = form.GetType().GetMethod(routine, BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim Worker As New Thread(Sub() Method.Invoke(form, {path})) With {.IsBackground = True}
        Worker.Start()
        While Worker.IsAlive
            Pump(50)
        End While
        Pump()
    End Sub

    Friend Sub AddTable(form As Global.RateEditor.RateEditor, name As String, Optional type As String = "VoIP")
        form.EditTableName.Text = name
        form.EditTableType.Text = type
        form.Table_Add.PerformClick()
        Pump()
    End Sub

    Friend Sub AddRate(form As Global.RateEditor.RateEditor, prefix As String, destination As String, resolution As String, price As String)
        form.PFix.Text = prefix
        form.Dest.Text = destination
        form.Res.Text = resolution
        form.Prc.Text = price
        form.RateAdd.PerformClick()
        Pump()
    End Sub

    ''' <summary>Lists every table and clicks the named one.</summary>
    Friend Sub SelectTable(form As Global.RateEditor.RateEditor, name As String)
        form.TableSearch.Text = ""
        form.TableSearch_Button.PerformClick()
        Pump()
        Dim Item = form.TableList.Items(name)
        Item.Selected = True
        form.TableList.FocusedItem = Item
        Raise(form.TableList, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Makes the backend's database refuse new rows named "Refused", as a database refuses a row
    ''' that breaks its rules. The SQL Server stand-in keeps its rows in standin.db.
    ''' </summary>
    Friend Sub RefuseRowsNamedRefused(backend As String)
        Using Conn As New System.Data.SQLite.SQLiteConnection("Data Source=" & If(backend = "LT", "TekRADIUSLT.db3", "standin.db"))
            Conn.Open()
            Using Cmd = Conn.CreateCommand
                Cmd.CommandText = "CREATE TRIGGER Refuse BEFORE INSERT ON Rates WHEN NEW.Name = 'Refused' BEGIN SELECT RAISE(ABORT, 'Row refused'); END"
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Friend Function Texts(list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function
End Module
