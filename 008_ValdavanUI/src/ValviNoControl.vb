Imports Valdavan.UI.Data
Imports System.Threading

Partial Public Class ValviNoControl

    ''' <summary>
    ''' The signature matches TextProxy, which the [async] field wraps.
    ''' </summary>
    Private Delegate Function GetTextData(ByVal DatabaseName As String, _
                                             ByVal ProcName As String) As String


    Private _selectedNode As TreeNode
    Private _thread As Thread
    Private _updateThread As Thread
    Private _updateThreadStart As ThreadStart = New ThreadStart(AddressOf GetData)
    Private _ds As DataSet
    Private _currentDatabase As String
    Private _currentTableName As String
    Private [async] As GetTextData = New GetTextData(AddressOf TextProxy)
    Private asyncResult As IAsyncResult

    Private _Connected As Boolean
    ''' <summary>
    ''' Assigning the current value does nothing. The buttons and the menu caption are only touched
    ''' on a real change.
    ''' </summary>
    Public Property Connected() As Boolean
        Get
            Try
                Return _Connected
            Catch
            End Try
        End Get
        Set(ByVal Value As Boolean)
            Try
                If Value <> _Connected Then
                    _Connected = Value
                    btnRefresh.Enabled = Value
                    btnClear.Enabled = Value
                    btnQuery.Enabled = Value
                    btnModify.Enabled = Value
                    If Value Then
                        mnuLogin.Text = "Logout"
                    Else
                        mnuLogin.Text = "Login..."
                    End If
                End If
            Catch
            End Try
        End Set
    End Property

    Private Conn As ConnectionInfo
    Public Property Connection() As ConnectionInfo
        Get
            Try
                Return Conn
            Catch
            End Try
        End Get
        Set(ByVal Value As ConnectionInfo)
            Try
                ' The comparison is by reference. Assigning the same instance does not reload the
                ' tree, while any new instance does, even with equal settings.
                If Not Conn Is Value Then
                    Conn = Value
                    btnRefresh.Enabled = True
                    RefreshTree()
                End If
            Catch
            End Try

        End Set
    End Property

    Private _changed As Boolean
    ''' <summary>
    ''' This value alone drives the visibility of the Save and Ignore buttons.
    ''' </summary>
    Private Property Changed() As Boolean
        Get
            Try
                Return _changed
            Catch
            End Try
        End Get
        Set(ByVal Value As Boolean)
            Try
                _changed = Value
                btnIgnore.Visible = Value
                btnSave.Visible = Value
            Catch
            End Try
        End Set
    End Property

    Public Sub New()
        MyBase.New()


        Try
            ' This is paired with ControlsCollection.Remove in Dispose.
            ControlsCollection.Add(Me)
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'add any initialization after the InitializeComponent() call
            lblTopLeft.Text = ""
            ' This must follow InitializeComponent, which creates lvSchema.
            AddColumns()

            ' The dialog is modal, so the constructor does not return until it is closed.
            Dim fr As New frmNag()
            fr.ShowDialog()
            fr.Close()
            fr.Dispose()

        Catch
        End Try

    End Sub

    Private Sub Connect_Click(ByVal sender As Object, _
                               ByVal e As System.EventArgs)

        Try
            ' Thread.Name can be set only once, so it is set only when empty. In VB a Nothing name
            ' compares equal to "", so an unnamed thread passes the test.
            If Thread.CurrentThread.Name = "" Then
                Thread.CurrentThread.Name = "UI Thread"
            End If

            Dim cf As New Dialogs.ConnectForm()

            ' When user clicks connect, show the ConnectForm.
            If cf.ShowDialog() = DialogResult.OK Then

                ' The OK button was clicked, lets try to refresh the tree
                ' with this new connection.
                Me.Conn = cf.GetConnectionInfo()

                ' First, hide this window, don't ever show it again.
                cf.Hide()
                cf.Dispose()

                ' This lets pending messages run, so the closed dialog's area is repainted before
                ' the tree reload starts.
                Application.DoEvents()
                RefreshTree()
            Else
                cf.Dispose()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This returns as soon as the loader thread starts. The tree is filled later through the
    ''' AddNode, UpdateProgress and ShowComplete events. Each call replaces _thread with the new
    ''' loader.
    ''' </summary>
    Public Sub RefreshTree()
        Try
            Try


                ' Change cursor to show busyness.
                Cursor = Cursors.AppStarting
                ' Clear treeview 
                TreeView1.Nodes.Clear()
                TreeView1.Cursor = Cursors.WaitCursor

                ' Create instance of the TreeClass which handles the loading and
                ' displaying of our treeview.
                Dim t As New TreeClass(Conn)

                ' We need to intercept the various events that the TreeClass will
                ' fire during execution.  This is so that we can update our progress bar
                ' and show the user what is going on while trying to load the tree.

                ' Update progress shows the progress bar increasing.
                AddHandler t.UpdateProgress, AddressOf OnUpdateProgress

                ' AddNode simply creates a new treenode then calls various methods
                ' to add the node and any child nodes to the tree.
                AddHandler t.AddNode, AddressOf OnAddNode

                ' Also want to intercept the ShowComplete event for the TreeClass.
                ' This allows us to close connections and finish cleaning up after
                ' the tree is loaded.
                AddHandler t.ShowComplete, AddressOf ShowComplete

                ' Here is where things start to get tricky.  By calling
                ' _thread.Start() we execute the Thread object which
                ' in effect runs the method we specified in the constructor of
                ' the Thread.
                ' The reason we took this approach is that since we need to call
                ' LoadDatabaseTree AND chat with the GUI asynchronously, we need
                ' to use the power of threads to deliver us from our child
                ' terrors, (i.e. DoEvents, various hanging Gui updates etc.)
                ' To get the threads going, just create an instance of
                ' the Thread object and pass it a delgate or a delegate
                ' variable.
                _thread = New Thread(AddressOf t.LoadDatabaseTree)
                ' The name appears in the Console output of TextProxy and btnRefresh_Click.
                _thread.Name = "Non-UI Thread"
                _thread.Start()

            Catch ex As Exception
                MessageBox.Show(ex.Message, Application.ProductName)
            End Try
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' The parameters are ByRef only to match AddTreeItem. Through BeginInvoke the values travel in
    ''' an object array, so a reassignment inside AddTreeItem never reaches the caller.
    ''' </summary>
    Public Delegate Sub UpdateUI(ByRef nCurrent As TreeNode, ByRef nParent As TreeNode, ByRef nChild As TreeNode)
    Private Sub OnAddNode(ByVal nCurrent As TreeNode, _
                           ByVal nParent As TreeNode, _
                           ByVal nChild As TreeNode)
        Try

            ' UpdateUI is a delegate pointing to our AddTreeItem function.
            ' If the calling thread is different then the GUI thread then
            ' a control, in this case the TreeView, will throw an exception
            ' saying that the specific control is bound to a different thread 
            ' and that it should be invoked with the BeginInvoke method.
            Dim addItem As UpdateUI = New UpdateUI(AddressOf AddTreeItem)
            Dim args As Object() = _
                            New Object() {nCurrent, _
                                           nParent, _
                                          nChild}
            ' BeginInvoke does not wait. The loader thread keeps going while node additions are
            ' queued to the UI thread in the order they are posted.
            If TreeView1.InvokeRequired Then
                ' Since the control was bound to a different thread we invoke
                ' the delegate for the control, but being the delegate we simply
                ' invoke the delegate on the same thread.  Of course, if we called
                ' Invoke from the UI thread it would bomb saying the same thing but
                ' reversed.  (ie it is bound to the main UI thread and should be
                ' invokeorized or beginInvoke'ified)
                BeginInvoke(addItem, args)
            Else
                ' Control is on the same thread so we may simply call
                ' the method to update the treeview.
                AddTreeItem(nCurrent, _
                            nParent, _
                            nChild)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' There are three call shapes. With nCurrent and nParent both Nothing, nChild becomes a root
    ''' node. With nChild Nothing, nParent goes under nCurrent. Otherwise nChild goes under nParent
    ''' and nCurrent is not used.
    ''' </summary>
    Private Sub AddTreeItem(ByRef nCurrent As TreeNode, _
                             ByRef nParent As TreeNode, _
                             ByRef nChild As TreeNode)
        Try
            Try
                If nCurrent Is Nothing AndAlso nParent Is Nothing Then
                    TreeView1.Nodes.Add(nChild)
                ElseIf nChild Is Nothing Then
                    ' We are adding the actual child.
                    ' The child node was created in the above if construct.
                    nCurrent.Nodes.Add(nParent)
                Else
                    ' We are adding a parent / twig node.
                    ' nParent is fine in this instance.
                    nParent.Nodes.Add(nChild)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End Try
        Catch
        End Try
    End Sub

    Public Delegate Sub UpdateProgressDelegate(ByVal Total As Integer, ByVal Count As Integer)
    ''' <summary>
    ''' Arguments travel by position, whatever the delegate's parameter names say. Count lands in
    ''' UpdateProgress's Current, and Total lands in Total.
    ''' </summary>
    Private Sub OnUpdateProgress(ByVal Count As Integer, ByVal Total As Integer)
        Try
            Dim d As New UpdateProgressDelegate(AddressOf UpdateProgress)
            Dim args As Object() = _
                New Object() {Count, _
                                Total}
            If ProgressBar1.InvokeRequired Then
                ProgressBar1.BeginInvoke(d, args)
            Else
                UpdateProgress(Count, Total)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Maximum is set before Value, so a growing Total never leaves Value above the range. With
    ''' Current 3 and Total 10, the bar sits at 3 of 10 and the status reads "Loading Database (3)
    ''' ...". A Current above Total throws, and the status text then keeps its old value.
    ''' </summary>
    Public Sub UpdateProgress(ByVal Current As Integer, ByVal Total As Integer)
        Try
            ProgressBar1.Maximum = Total
            ProgressBar1.Value = Current
            Dim strCurrent As String = New String("."c, Current)
            StatusBar1.Text = "Loading Database (" & Current.ToString() & ") " & strCurrent
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' ShowCompleteOnGuiThread sets control properties directly, so from the loader thread it is
    ''' posted to the UI thread, where it runs after the node additions posted before it.
    ''' </summary>
    Public Sub ShowComplete(ByVal Count As Integer)
        Try
            If InvokeRequired Then
                BeginInvoke(New Action(Of Integer)(AddressOf ShowCompleteOnGuiThread), Count)
            Else
                ShowCompleteOnGuiThread(Count)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A Count of -1 leaves the buttons and the server label alone. The status text, the cursors
    ''' and the first-node selection are reset either way.
    ''' </summary>
    Public Sub ShowCompleteOnGuiThread(ByVal Count As Integer)
        Try
            StatusBar1.Text = " ** Complete!"
            If Count <> -1 Then
                EnableDisable(True)
            End If
            Cursor = Cursors.Default
            TreeView1.Cursor = Cursors.Default

            If TreeView1.Nodes.Count > 0 Then
                ' Selecting the first node raises AfterSelect, which loads that node's data when
                ' its Tag matches one of the handled types.
                TreeView1.SelectedNode = TreeView1.Nodes(0)
            End If

            If Count <> -1 Then
                lblTopLeft.Text = "Connected to Server: " + Conn.ServerName
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This is True from a context-menu popup until the next mouse press in the tree. While it is
    ''' True, AfterSelect loads nothing, and that includes selection made with the keyboard.
    ''' </summary>
    Private handled As Boolean
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, _
                                       ByVal e As System.Windows.Forms.TreeViewEventArgs) _
                                           Handles TreeView1.AfterSelect
        Try
            If handled Then
                Exit Sub
            End If

            ' Sets our cursor to the "please wait" cursor
            Cursor = Cursors.WaitCursor

            ' When the user clicks on any node in the TreeView, e.Node.Tag is checked against
            ' a given criteria.
            _selectedNode = e.Node

            ' Tags are compared in lower case. Plural tags mark a single object whose grandparent
            ' is the database node. Users and roles nodes sit directly under the database node.
            If e.Node.Tag IsNot Nothing Then
                Dim sType As String
                sType = Convert.ToString(e.Node.Tag).ToLower()
                If sType = "tables" Then
                    LoadSelectedTableData(e.Node.Parent.Parent.Text, _
                                          e.Node.Text)
                ElseIf sType = "stored procedures" OrElse _
                       sType = "functions" Then
                    LoadTextData(e.Node.Parent.Parent.Text, _
                                 e.Node.Text)
                ElseIf sType = "views" Then
                    ' A view fills both the data grid and the text pane.
                    LoadSelectedTableData(e.Node.Parent.Parent.Text, _
                                           e.Node.Text)
                    LoadTextData(e.Node.Parent.Parent.Text, _
                                 e.Node.Text)
                ElseIf sType = "users" Then
                    LoadUsers(e.Node.Parent.Text)
                ElseIf sType = "roles" Then
                    LoadRoles(e.Node.Parent.Text)
                ElseIf sType = "logins" Then
                    LoadLogins()
                End If
            End If

            ' Since the treeview is in our main thread we can simply point the 
            ' cursor back to it's regular state.
            Cursor = Cursors.Default
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This returns the text of the root node, whatever that node's tag is.
    ''' </summary>
    Private Function GetCurrentDatabase(ByVal node As TreeNode) As String
        Try
            While Not IsNothing(node.Parent)
                node = node.Parent
            End While
            Return node.Text
        Catch
        End Try
    End Function


    ''' <summary>
    ''' This runs on the calling thread. The database and table name are kept so GetData can reload
    ''' the same table.
    ''' </summary>
    Private Sub LoadSelectedTableData(ByVal Database As String, _
                                       ByVal TableName As String)

        Try
            Cursor = Cursors.AppStarting
            _currentDatabase = Database
            _currentTableName = TableName
            GetData()
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Rows changed while the grid is read-only are ignored. So users, roles, logins and query
    ''' results never show Save or Ignore.
    ''' </summary>
    Public Sub OnDataTableChanged(ByVal o As Object, _
                                   ByVal e As DataRowChangeEventArgs)
        Try
            If Not DataGrid1.ReadOnly Then
                Changed = True
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Edit tracking is hooked only on Tables(0). In the two-table case, changes made in the child
    ''' table do not set Changed. Each call hooks the new DataTable, since _ds is replaced on every
    ''' load.
    ''' </summary>
    Public Sub BindData()
        Try
            ' Make sure that there is something in resultset.

            If _ds.Tables.Count > 0 Then
                ' Reset the DataGrid to it's base layout.
                DataGrid1.ResetStyle()

                ' The CustomDataGrid will look at the number of
                ' tables populating the dataset to determine what
                ' kind of style to create for the data.
                If _ds.Tables.Count > 1 Then
                    ' In this block there is a parent/child table relationship
                    ' The CustomDataGrid has the capability to notice primary and foriegn
                    ' keys and to provide the nessecary setup to handle the relationship.
                    DataGrid1.SetData(_ds.Tables(0), _ds.Tables(1))
                Else
                    ' Single table
                    DataGrid1.DataSource = _ds.Tables(0)
                End If

                ' Grad a local copy of the DataTable.
                Dim dt As DataTable = _ds.Tables(0)

                Changed = False

                ' Bind to our event firing methods for when a change occurs to the
                ' datasource.
                AddHandler dt.RowChanged, AddressOf OnDataTableChanged
                AddHandler dt.RowDeleted, AddressOf OnDataTableChanged

                ' Start to build the schema information next.
                lvSchema.View = View.Details

                ' Clear our listview because we are going to refill it shortly.
                lvSchema.Items.Clear()

                ' Only the columns of Tables(0) are listed. MaxLength shows -1 when no limit is
                ' set on the column.
                Dim dc As DataColumn
                For Each dc In _ds.Tables(0).Columns
                    Dim lvItem As New ListViewItem
                    lvItem.Text = dc.ColumnName
                    lvItem.SubItems.Add(dc.DataType.FullName)
                    lvItem.SubItems.Add(dc.MaxLength.ToString)
                    lvItem.SubItems.Add(dc.AllowDBNull.ToString)

                    lvSchema.Items.Add(lvItem)
                Next

                btnIgnore.Visible = False
                btnSave.Visible = False
            End If

            ' Done with this thing, reset the cursor because we are pretty.
            Cursor = Cursors.Default
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' AcceptChanges runs only after a successful update. On failure the row states are kept and
    ''' Changed stays True, so Save can be pressed again.
    ''' </summary>
    Public Sub UpdateData()
        Try
            If Conn.DBHelper.UpdateTableData(_ds) = True Then
                _ds.AcceptChanges()
                Changed = False
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' UpdateDataGrid forces ReadOnly to True, so ReadOnly must be reset after it. Table data is
    ''' the only result that leaves the grid editable.
    ''' </summary>
    Public Sub GetData()
        Try
            _ds = New DataSet
            _ds = Conn.DBHelper.GetTableData(_currentDatabase, _
                                              _currentTableName)
            UpdateDataGrid()
            DataGrid1.ReadOnly = False
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This calls TextProxy directly, so the object text is fetched on the calling thread and the
    ''' call blocks until it returns.
    ''' </summary>
    Public Sub LoadTextData(ByVal DatabaseName As String, _
                              ByVal ProcName As String)

        Try
            TextProxy(DatabaseName, ProcName)

        Catch
        End Try
    End Sub

    Public Sub LoadUsers(ByVal dbname As String)
        Try
            _ds = Conn.DBHelper.GetUsers(dbname)
            UpdateDataGrid()
        Catch
        End Try

    End Sub

    Public Sub LoadRoles(ByVal dbname As String)
        Try
            _ds = Conn.DBHelper.GetRoles(dbname)
            UpdateDataGrid()
        Catch
        End Try
    End Sub

    Public Sub LoadLogins()
        Try
            _ds = Conn.DBHelper.GetLogins()
            UpdateDataGrid()
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' ReadOnly is set before the empty check, so an empty result leaves the previous binding shown
    ''' but no longer editable. Invoke waits for BindData to finish before returning.
    ''' </summary>
    Public Sub UpdateDataGrid()
        Try
            DataGrid1.ReadOnly = True
            If _ds.Tables.Count > 0 Then
                ' These methods may not be called directly
                ' because EVERY control has a Main-Thread
                ' connection associated with it.
                ' All UI updates must be done via method
                ' invokation. (i.e. MethodInvoker / BeginInvoke)
                Dim invoker As New System.Windows.Forms.MethodInvoker(AddressOf BindData)
                If DataGrid1.InvokeRequired Then
                    Invoke(invoker)
                Else
                    BindData()
                End If
            End If
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' This writes to controls, so it must run on the UI thread. The text stays read-only until
    ''' Modify or New Query is pressed.
    ''' </summary>
    Public Function TextProxy(ByVal DatabaseName As String, _
                                ByVal ProcName As String) As String

        Try
            Console.WriteLine("Async Delegate running on: " + Thread.CurrentThread.Name)
            lblTextName.Text = "Database:  " & DatabaseName & Space(15) & "Object:  " & ProcName


            TextDisplay.Text = _
                Conn.DBHelper.GetObjectText(DatabaseName, ProcName)
            TextDisplay.ReadOnly = True
        Catch
        End Try

    End Function

    Private Sub EnableDisable(ByVal enable As Boolean)
        Try
            Connected = enable
        Catch
        End Try
    End Sub


    ' Sets the status information for our ValviNoControl.
    Private Sub UpdateStatusBar(ByVal state As String)
        Try
            StatusBar1.Text = state
        Catch
        End Try
    End Sub

    ' Updates our IxtaTia SQLWorks lvSchema (listview) with column headers.
    Public Sub AddColumns()
        Try
            Dim c As New ColumnHeader
            c.Text = "Column Name"
            c.Width = 125
            lvSchema.Columns.Add(c)

            c = New ColumnHeader
            c.Text = "Data Type"
            c.Width = 125
            lvSchema.Columns.Add(c)

            c = New ColumnHeader
            c.Text = "Max Length"
            c.Width = 125
            lvSchema.Columns.Add(c)

            c = New ColumnHeader
            c.Text = "Allow Nulls"
            c.Width = 125
            lvSchema.Columns.Add(c)

        Catch
        End Try
    End Sub

    Private Sub btnIgnore_Click(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles btnIgnore.Click
        Try
            ' RejectChanges restores rows to their last accepted state, which is the state at load
            ' or after the last successful save.
            If _ds IsNot Nothing Then
                _ds.RejectChanges()
                Changed = False
                DataGrid1.Refresh()
            End If
        Catch
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                            Handles btnSave.Click
        Try
            If _ds IsNot Nothing Then
                UpdateData()
            End If
        Catch
        End Try
    End Sub

    Private Sub btnQuery_Click(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) _
                            Handles btnQuery.Click
        Try
            Dim node As TreeNode = TreeView1.SelectedNode
            Dim strDBSelected As String = ""
            Try
                If Not node Is Nothing Then
                    While Not node.Parent Is Nothing
                        node = node.Parent
                    End While
                    strDBSelected = node.Text
                    ' The query runs in the root node's database. CurrentDB is switched only when
                    ' the root is tagged database and differs from the open connection's database.
                    If CStr(node.Tag).ToLower() = "database" And _
                         Not Conn.Cn.Database = strDBSelected Then
                        Conn.CurrentDB = strDBSelected
                    End If

                End If

                ' Original design imposed the constraint that the query must
                ' return a valid result set.  This was changed after the
                ' introduction of the following method: RunNonQuery()
                _ds = Conn.DBHelper.GetQuery(TextDisplay.Text)


                DataGrid1.ReadOnly = True
                If _ds.Tables.Count > 0 Then
                    ' These methods may not be called directly
                    ' because EVERY control has a Main-Thread
                    ' connection associated with it.
                    ' All UI updates must be done via method
                    ' invokation. (i.e. MethodInvoker / BeginInvoke)
                    Dim invoker As New System.Windows.Forms.MethodInvoker(AddressOf BindData)
                    If DataGrid1.InvokeRequired Then
                        Invoke(invoker)
                    Else
                        BindData()
                    End If
                End If

                ' Reaching here means GetQuery did not throw. A statement that returns no tables
                ' still reports success and leaves the previous grid content, now read-only.
                MsgBox("The command ran successfully!")
                ' One must pass this exception on to the user because
                ' we are using a Delegate / Thread / Event to handle
                ' the execution of this method.  IF we swallow the exception
                ' then the user would NEVER 100% known the difference between
                ' the query failing or succeeding.  Since we already had
                ' a Failed message being added into our GetQuery function
                ' this exception would have NO use other than to tell the
                ' user that the query failed, remember however that the query
                ' failed handler already hit the GUI thread directly while
                ' this handler would simply feed into the class which deleged
                ' execution of this method.
            Catch ex As Exception
                Log.WriteErrorToLogAndNotifyUser(ex.Message)
            End Try

        Catch
        End Try
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) _
                                Handles btnClear.Click

        Try
            lblTextName.Text = ""
            TextDisplay.Text = ""
            TextDisplay.ReadOnly = False

        Catch
        End Try
    End Sub

    Dim path As String = Nothing
    ''' <summary>
    ''' Each backslash-separated part must exactly match a node's text at the next level, and the
    ''' first match wins when texts repeat. If any part is missing, ncur is Nothing and the
    ''' selection is cleared rather than left at the deepest match. A node text that contains a
    ''' backslash can never match.
    ''' </summary>
    Private Sub SelectNode(ByVal path As String)
        Try

            If IsNothing(path) Then Exit Sub
            Dim strNodes() As String = path.Split("\"c)
            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim ncur As TreeNode = Nothing
            Dim nc As TreeNodeCollection = TreeView1.Nodes
            While i < strNodes.Length
                ncur = Nothing

                For Each n As TreeNode In nc
                    If n.Text = strNodes(i) Then
                        ncur = n
                        Exit For
                    End If
                Next

                If IsNothing(ncur) Then Exit While
                nc = ncur.Nodes

                i = i + 1
            End While

            TreeView1.SelectedNode = ncur
            TreeView1.Select()
        Catch
        End Try
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
                                     Handles btnRefresh.Click
        Try
            Dim cur As TreeNode = TreeView1.SelectedNode
            ' The path must be captured before RefreshTree, because RefreshTree clears every node.
            ' For a node Orders under Tables under Sales, the loop builds "Sales\Tables\Orders".
            path = Nothing

            While Not IsNothing(cur)
                If IsNothing(path) Then
                    path = cur.Text
                Else
                    path = cur.Text + "\" + path
                End If

                cur = cur.Parent

            End While

            RefreshTree()
            ' While it waits for the loader thread to end, the UI thread runs the progress updates
            ' and node additions that the loader posts with BeginInvoke. The saved path is applied
            ' by tmrUpdateTreeSelection.
            While Not _thread.Join(50)
                Application.DoEvents()
            End While
            Console.WriteLine("Refresh: " & Thread.CurrentThread.Name & " - " & Environment.TickCount.ToString())

        Catch
        End Try

    End Sub

    Private Sub TreeView1_MouseUp(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseUp
        Try
            ' Right click - associated with our text menu.
            If e.Button = MouseButtons.Right Then
                ' Show our context menu.
                dbMenu.Show(TreeView1, New Point(e.X, e.Y))
            End If
        Catch
        End Try
    End Sub

    Private Sub MnuLogin_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles mnuLogin.Click
        Try
            If Not Connected Then
                Connect(sender, e)
            Else
                Disconnect(sender, e)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Conn is assigned to the field, not through the Connection property. That way the property's
    ''' own RefreshTree does not run on top of the one below.
    ''' </summary>
    Public Sub Connect(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs)

        Try
            Dim frmConnect As New Dialogs.ConnectForm

            If frmConnect.ShowDialog() = DialogResult.OK Then
                Me.Conn = frmConnect.GetConnectionInfo()
                frmConnect.Hide()
                frmConnect.Dispose()

                Application.DoEvents()
                RefreshTree()
            Else
                frmConnect.Dispose()
            End If
        Catch
        End Try
    End Sub

    Public Sub Disconnect(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs)

        Try


            ' If we connect we must also disconnect and clean up where
            ' necessary.

            With Conn
                ' The existing ConnectionInfo is blanked in place rather than replaced. Every
                ' holder of this reference sees the cleared fields.
                .ServerName = ""
                .UID = ""
                .Password = ""
                .Cn = Nothing
            End With


            TreeView1.Nodes.Clear()
            lvSchema.Items.Clear()
            DataGrid1.DataSource = Nothing

            UpdateStatusBar("Disconnected")
            lblTopLeft.Text = ""
            ProgressBar1.Value = 0
            ProgressBar1.Maximum = 0
            TextDisplay.Text = ""
            lblTextName.Text = ""

            ' This disables the buttons and resets the menu caption through the Connected setter.
            EnableDisable(False)
            ProgressBar1.Visible = True

        Catch
        End Try
    End Sub

    Private Sub btnModify_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles btnModify.Click
        Try
            Dim str As String = TextDisplay.Text
            Dim i As Integer

            ' The text becomes editable whether or not it starts with CREATE.
            TextDisplay.ReadOnly = False
            i = 0

            ' Leading blanks, tabs and line breaks are dropped first, so the CREATE test looks at
            ' the first word. "  create view v as ..." becomes "ALTER view v as ...". Substring(6)
            ' removes exactly the six letters of "create" and keeps the rest as typed.
            str = str.TrimStart(" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf)
            ' i stays 0, so the first test only requires non-empty text.
            If i < str.Length And _
                str.ToLower.IndexOf("create") = 0 Then
                TextDisplay.Text = "ALTER" & str.Substring(6)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This fires every 500 ms and applies a saved path once, then clears it.
    ''' </summary>
    Private Sub tmrUpdateTreeSelection_Tick(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles tmrUpdateTreeSelection.Tick
        Try
            If Not IsNothing(path) Then
                SelectNode(path)
                path = Nothing
            End If
        Catch
        End Try
    End Sub

    Private Sub SetTableStyles(ByVal grd As DataGrid, _
                                        ByVal ds As DataSet)
        Try
            MsgBox("SetTableStyles")
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' The clicked node is found from the cursor position at popup time, converted to tree
    ''' coordinates. The caption set here ("Connect..." or "Disconnect") overrides the one the
    ''' Connected setter chose.
    ''' </summary>
    Private Sub dbMenu_Popup(ByVal sender As Object, _
                        ByVal e As System.EventArgs) Handles dbMenu.Popup
        Try
            Dim pt As Point = Cursor.Position
            With TreeView1
                pt = .PointToClient(pt)

                Dim n As TreeNode = .GetNodeAt(pt)


                If Connected Then
                    mnuLogin.Text = "Disconnect"
                Else
                    mnuLogin.Text = "Connect..."
                End If

                ' By default hide all the items in the context menu
                mnuLogin.Visible = True
                mnuCreate.Visible = False
                mnuCreateTable.Visible = False
                mnuCreateLogin.Visible = False
                mnuCreateSP.Visible = False
                mnuCreateView.Visible = False
                mnuDrop.Visible = False
                mnuDropTable.Visible = False
                mnuDropLogin.Visible = False
                mnuDropSP.Visible = False
                mnuDropView.Visible = False
                mnuAlter.Visible = False
                mnuAlterPerm.Visible = False

                If Not n Is Nothing Then
                    ' handled is set before SelectedNode changes. The AfterSelect raised by that
                    ' change then returns early, so the node's data is not loaded just for opening
                    ' the menu.
                    handled = True
                    ' Mainly because of the late binding prowess of
                    ' VB we can get away with using TAGS in this instance
                    ' It is more effecient to use our own type implementations
                    ' here, but for simplicity for the time being.
                    .SelectedNode = n
                    ' Singular tags get the CREATE items and plural tags get the DROP and ALTER
                    ' items, which matches AfterSelect treating plural tags as single objects. A
                    ' node with no Tag throws here, and the Catch ends the handler with only the
                    ' login item shown.
                    Select Case CType(n.Tag, String).ToLower
                        Case "table"
                            mnuCreate.Visible = True
                            mnuCreateTable.Visible = True
                        Case "tables"
                            mnuDrop.Visible = True
                            mnuDropTable.Visible = True
                            mnuAlter.Visible = True
                            mnuAlterPerm.Visible = True
                        Case "sp"
                            mnuCreate.Visible = True
                            mnuCreateSP.Visible = True
                        Case "stored procedures"
                            mnuDrop.Visible = True
                            mnuDropSP.Visible = True
                            mnuAlter.Visible = True
                            mnuAlterPerm.Visible = True
                        Case "view"
                            mnuCreate.Visible = True
                            mnuCreateView.Visible = True
                        Case "views"
                            mnuDrop.Visible = True
                            mnuDropView.Visible = True
                            mnuAlter.Visible = True
                            mnuAlterPerm.Visible = True
                    End Select
                End If
            End With


            ' This checks the selected node, not the clicked one, so it also applies when the
            ' click landed on empty space.
            If Not IsNothing(TreeView1.SelectedNode) AndAlso _
                             String.Compare(TreeView1.SelectedNode.Tag.ToString(), "logins", True) = 0 Then
                mnuCreate.Visible = True
                mnuCreateLogin.Visible = True

                mnuDrop.Visible = True
                mnuDropLogin.Visible = True
            End If

            handled = True
        Catch
        End Try

    End Sub


    Private Sub TreeView1_MouseDown(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        Try
            handled = False
        Catch
        End Try
    End Sub

    Private Sub mnuDropTable_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles mnuDropTable.Click
        Try
            Dim sDB As String
            Dim n As TreeNode = TreeView1.SelectedNode
            If n Is Nothing Then
                Exit Sub
            End If

            ' Only nodes tagged "tables", which stand for a single table, can be dropped here. The
            ' root node's text is taken as the database.
            If CType(n.Tag, String).ToLower.Equals("tables") Then
                While Not n.Parent Is Nothing
                    n = n.Parent
                End While
                sDB = n.Text

                ' n is reset to the selected node here, because the walk to the root moved it.
                n = TreeView1.SelectedNode

                Dim tName As String
                tName = n.Text
                If MsgBox("Are you sure you want to drop table " & tName, MsgBoxStyle.YesNo, "Drop table?") = MsgBoxResult.Yes Then
                    ' Drop the table here.
                    Conn.CurrentDB = sDB
                    ' CurrentDB was set to the root node's database just above, so the DROP runs
                    ' there.
                    Dim r As Integer = Conn.DBHelper.RunNonQuery(String.Format("DROP Table [{0}]", tName.Replace("]", "]]")))

                    ' A return of -1 counts as success. For Access connections the node is removed
                    ' whatever the return value.
                    If r = -1 Or Conn.Tip = ConnectionInfo.ConnectionType.AccessConn Then
                        ' If the query succeeded then remove the node from the TreeView
                        n.Remove()
                    Else
                        MsgBox("Error ocurred when trying to drop table " & tName)
                    End If
                End If
            End If
        Catch
        End Try
    End Sub

    Private Sub mnuCreateTable_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles mnuCreateTable.Click
        Try
            Dim n As TreeNode = TreeView1.SelectedNode
            While Not n.Parent Is Nothing
                n = n.Parent
            End While
            ' CurrentDB is set before the form opens. The form is modeless, so this handler
            ' returns at once.
            Conn.CurrentDB = n.Text
            Dim dlg As New Valdavan.UI.Dialogs.CreateTableForm()
            dlg.Show()
        Catch
        End Try
    End Sub


    Private Sub mnuCreateLogin_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles mnuCreateLogin.Click
        Try
            Dim lc As New Dialogs.CreateLoginForm(Conn)
            If lc.ShowDialog = DialogResult.OK Then
                ' The defaults are Windows authentication and Grant. Deny applies only when
                ' Windows authentication and Deny are both chosen, so SQL logins always get Grant.
                Dim lt As Data.LoginType = LoginType.WindowsAuthentication
                Dim ga As Data.GrantAccess = GrantAccess.Grant

                If lc.rbSqlAuth.Checked Then
                    lt = LoginType.SqlAuthentication
                End If
                If lc.rbWindowsAuth.Checked And lc.rbDeny.Checked Then
                    ga = GrantAccess.Deny
                End If

                Conn.DBHelper.AddLogin(lc.txtName.Text, lt, ga, lc.txtPassword.Text, lc.cmbDefaultDB.Text)
            End If
            lc.Dispose()
        Catch
        End Try
    End Sub


    Private Sub mnuDropLogin_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles mnuDropLogin.Click
        Try
            Dim dc As New Dialogs.DropLoginForm(Conn)
            If dc.ShowDialog = DialogResult.OK Then
                Conn.DBHelper.DropLogin(dc.cmbLoginName.Text)
            End If
            dc.Dispose()
        Catch
        End Try
    End Sub


    Private Sub mnuCreateSP_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles mnuCreateSP.Click
        Try
            ' This is a template only. Nothing is sent to the server until Run Query is pressed.
            TextDisplay.Text = "CREATE Procedure [Proc_Name]" & vbCrLf & _
                                "[List_Of_Parameters]" & vbCrLf & _
                                "AS" & vbCrLf & _
                                "-- put here the body of the procedure" & vbCrLf & _
                                "GO"
            TextDisplay.ReadOnly = False
        Catch
        End Try
    End Sub


    Private Sub mnuDropSP_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles mnuDropSP.Click
        Try
            ' Only the DROP text is prepared here. Nothing runs until Run Query is pressed.
            TextDisplay.Text = "DROP Procedure [" & TreeView1.SelectedNode.Text & "]"
            TextDisplay.ReadOnly = False
        Catch
        End Try
    End Sub


    Private Sub mnuCreateView_Click(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles mnuCreateView.Click
        Try
            TextDisplay.Text = "CREATE View [View_Name] ([List_Of_Columns])" & vbCrLf & _
                               "AS" & vbCrLf & "-- put here the select statement"
            TextDisplay.ReadOnly = False
        Catch
        End Try
    End Sub


    Private Sub mnuDropView_Click(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles mnuDropView.Click
        Try
            TextDisplay.Text = "DROP View [" & TreeView1.SelectedNode.Text & "]"
            TextDisplay.ReadOnly = False
        Catch
        End Try
    End Sub


    Public Function GetDatabase(ByVal node As TreeNode) As String
        Try
            ' The tag match ignores case, so "Database" and "DATABASE" also stop the walk.
            While Not IsNothing(node) AndAlso Not String.Compare(Convert.ToString(node.Tag), "database", True) = 0
                node = node.Parent
            End While

            If IsNothing(node) Then
                Return ""
            Else
                Return node.Text
            End If
        Catch
        End Try
    End Function


    Private Sub mnuAlterPerm_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles mnuAlterPerm.Click
        Try
            Dim n As TreeNode = TreeView1.SelectedNode
            ' Here the database is found by tag, not by taking the root as the other handlers do.
            Conn.CurrentDB = GetDatabase(n)
            Dim vp As New Dialogs.ViewPerm(Conn, n.Text)
            If vp.ShowDialog() = DialogResult.OK Then
                MsgBox("Saved the modifications to permissions!")
            End If
            vp.Dispose()
        Catch
        End Try
    End Sub


    Private Sub mnuAlterTable_Click(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles mnuAlterTable.Click
        Try
            Dim n As TreeNode = TreeView1.SelectedNode
            ' The name is read before n is walked up to the root, which changes n.
            Dim tName As String = n.Text
            While Not n.Parent Is Nothing
                n = n.Parent
            End While

            Conn.CurrentDB = n.Text
            Dim dlg As New Dialogs.CreateTableForm(Conn, tName)
            dlg.Show()
        Catch
        End Try
    End Sub

    Private Sub ValviNoControl_Load(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets the style of the control.
        Try
            ' Double buffering, with all painting done in WM_PAINT and by the control itself,
            ' reduces flicker when the control redraws.
            MyBase.SetStyle(ControlStyles.DoubleBuffer Or _
                   ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, _
                  True)
        Catch
        End Try
    End Sub

    Private Sub lvSchema_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvSchema.SelectedIndexChanged
        Try

        Catch
        End Try
    End Sub
End Class
