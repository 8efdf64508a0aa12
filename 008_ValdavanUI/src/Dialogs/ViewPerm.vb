Imports Valdavan.UI.Data

Namespace Dialogs
''' <summary>
''' Lists who holds which permission on one object. A click on a permission cell steps it Revoke,
''' Grant, Deny and round again. OK applies each changed cell; Cancel applies nothing.
''' </summary>
Public Class ViewPerm
    Inherits System.Windows.Forms.Form

    Private conn As ConnectionInfo
    Private objectName As String
    Private perms As DataTable

    Friend WithEvents grdPerms As CustomDataGrid
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New(ByVal conn As ConnectionInfo, ByVal objectName As String)
        MyBase.New()

        Try
            Me.conn = conn
            Me.objectName = objectName
            ' The size comes first: anchored controls keep their distance to the edges they had when added.
            ClientSize = New Size(520, 297)

            grdPerms = New CustomDataGrid()
            grdPerms.Name = "grdPerms"
            grdPerms.CaptionText = objectName
            grdPerms.ReadOnly = True
            grdPerms.Location = New Point(8, 8)
            grdPerms.Size = New Size(504, 250)
            grdPerms.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

            btnOK = New Button()
            btnOK.Name = "btnOK"
            btnOK.Text = "OK"
            btnOK.Location = New Point(356, 266)
            btnOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

            btnCancel = New Button()
            btnCancel.Name = "btnCancel"
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            btnCancel.Location = New Point(437, 266)
            btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

            Controls.Add(grdPerms)
            Controls.Add(btnOK)
            Controls.Add(btnCancel)
            CancelButton = btnCancel
            StartPosition = FormStartPosition.CenterParent
            Text = "Permissions"
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The rows start unchanged, so OK can tell the cells the user changed.
    ''' </summary>
    Private Sub ViewPerm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Dim ds As DataSet = conn.DBHelper.GetPerms(objectName, True)
            perms = ds.Tables(0)
            perms.AcceptChanges()
            grdPerms.SetData(perms, ds.Tables(1))
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Only checkbox columns step; 0, 1 and 2 are Revoke, Grant and Deny, as GrantAccess numbers them.
    ''' </summary>
    Private Sub grdPerms_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles grdPerms.MouseUp
        Try
            Dim hti As DataGrid.HitTestInfo = grdPerms.HitTest(e.X, e.Y)
            If hti.Type <> DataGrid.HitTestType.Cell Then
                Exit Sub
            End If

            Dim cs As DataGridColumnStyle = grdPerms.TableStyles(0).GridColumnStyles(hti.Column)
            If TypeOf cs Is DataGridCheckboxColumn Then
                Dim cm As CurrencyManager = CType(grdPerms.BindingContext(perms), CurrencyManager)
                Dim row As DataRow = CType(cm.List(hti.Row), DataRowView).Row
                row(cs.MappingName) = (CInt(row(cs.MappingName)) + 1) Mod 3
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Columns after the name are SELECT, INSERT, UPDATE, DELETE, EXEC and DRI, in ActionType order.
    ''' A cell stepped back to its first value is left alone.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Try
            Dim row As DataRow
            Dim i As Integer
            For Each row In perms.Rows
                If row.RowState = DataRowState.Modified Then
                    For i = 1 To perms.Columns.Count - 1
                        If Not row(i, DataRowVersion.Original).Equals(row(i)) Then
                            conn.DBHelper.GrantDenyRevokePerm(objectName, row(0).ToString(), _
                                CType(row(i), GrantAccess), CType(i - 1, ActionType))
                        End If
                    Next
                End If
            Next

            perms.AcceptChanges()
            DialogResult = DialogResult.OK
        Catch
        End Try
    End Sub
End Class
End Namespace
