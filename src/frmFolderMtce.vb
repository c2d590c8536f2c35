''' <summary>
''' Dialog for adding or renaming a folder. Show stores the mode, node and current name before
''' opening the form modally, and Load uses them to set the caption and starting text. Save_Record
''' validates the name, then either adds a tree node and table row or renames the node and its
''' active rows, and sets the change flag.
''' </summary>
Public Class frmFolderMtce
    Private m_CurrentMode As String
    Private m_CurrentName As String
    Private m_Node As TreeNode


    ''' <summary>
    ''' Mode is expected to be "NEW" or "EDIT"; any other value leaves the caption and text box as
    ''' designed, and saving then only validates and closes.
    ''' </summary>
    Public Sub Show(ByVal pmode As String, ByVal pnode As TreeNode, ByVal pname As String)

        m_CurrentMode = pmode
        m_Node = pnode
        m_CurrentName = pname

        Me.ShowDialog()

    End Sub


    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Call Save_Record()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmFolderMtce_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Select Case m_CurrentMode
            Case "NEW"
                Me.Text = "Add New Folder"
                txtName.Text = ""

            Case "EDIT"
                Me.Text = "Edit Folder"
                txtName.Text = m_CurrentName

        End Select


    End Sub

    Private Sub txtName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtName.KeyDown

        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key press stops the text box from also handling Enter.
            e.SuppressKeyPress = True
            Call Save_Record()
        End If
    End Sub

    Sub Save_Record()

        Dim DT As DataTable
        Dim dv As DataView
        Dim DTEdit As DataTable
        Dim DVEdit As DataView
        Dim DTRowNo As Integer
        Dim newnode As TreeNode

        txtName.Text = Trim(txtName.Text)

        If txtName.Text = "" Then
            MsgBox("Name must be entered", MsgBoxStyle.OkOnly, "Ralsarex")
            txtName.Focus()
            Exit Sub
        Else

            'Nothing to do if the name of the edited folder is unchanged
            If txtName.Text = m_CurrentName And m_CurrentMode = "EDIT" Then
                Me.Close()
                Exit Sub
            End If

            'The use of these special characters will mess up other things - filters, trees, so don't let them be used
            Dim vname As String = txtName.Text
            If (vname.IndexOfAny(New Char() {"@"c, "."c, ","c, "!"c, "'"c, """"c}) >= 0) Then
                MsgBox("Invalid characters used in name." & vbCrLf & "The invalid characters are: @,.!'""", MsgBoxStyle.OkOnly, "Ralsarex")
                txtName.Focus()
                Exit Sub
            End If

            'Check to see if this is the default folder
            If txtName.Text = "Ignore Links" Or txtName.Text = "Company" Or txtName.Text = "Insert Links" Or txtName.Text = "Inactive Links" Then
                MsgBox("Name is reserved.", MsgBoxStyle.OkOnly, "Ralsarex")
                txtName.Focus()
                Exit Sub
            End If

            'Look for a duplicate 
            dv = New DataView(m_datatable)
            ' The name is put straight into the filter expression, and rejecting quote characters
            ' above keeps this expression parseable.
            dv.RowFilter = "Status = 'A' and LinkFolder = '" & txtName.Text & "'"
            ' Filter comparisons ignore case by default, so renaming "Work" to "WORK" finds the
            ' folder itself here, which the EDIT check below allows.
            DT = dv.ToTable(True, "LinkFolder")
            If DT.Rows.Count <> 0 Then
                If m_CurrentMode = "EDIT" And UCase(txtName.Text) = UCase(m_Node.Text) Then
                    'Changing the case of the edited node 
                Else
                    MsgBox("Folder already exists.", MsgBoxStyle.OkOnly, "Ralsarex")
                    txtName.Focus()
                    dv = Nothing
                    DT = Nothing

                    Exit Sub
                End If
            End If
            dv = Nothing
            DT = Nothing
            'Save the new folder
            Select Case m_CurrentMode

                Case "NEW"
                    'Add the node to the treeview on the left

                    newnode = m_parentnode.Nodes.Add(txtName.Text)
                    newnode.ImageIndex = 2
                    newnode.SelectedImageIndex = 2

                    ' Values are positional and must follow the shared table's column order;
                    ' m_DTRow is stored as the row's own index, which the edit branch relies on.
                    m_datatable.Rows.Add(New Object() {False, ImageList1.Images(0), txtName.Text, "", "", "", ImageList1.Images(1), _
                                                    "Folder", 0, m_folderseq, txtName.Text, "", "", 0, m_DTRow, "A"})
                    ' Counters advance so the next folder gets the next index and sequence; a
                    ' folder stored at row 12 leaves m_DTRow at 13.
                    m_DTRow = m_DTRow + 1
                    m_folderseq = m_folderseq + 1

                Case "EDIT"
                    'Edit the node in the treeview on the left
                    m_Node.Text = txtName.Text

                    DVEdit = New DataView(m_datatable)
                    ' Filtering on the old name finds the folder row and every active link filed
                    ' under it.
                    DVEdit.RowFilter = "Status = 'A' and LinkFolder = '" & m_CurrentName & "'"
                    DTEdit = DVEdit.ToTable(False, "DTRow")

                    'Update the data table
                    For Each dr As Object In DTEdit.Rows

                        ' DTRow is used as a position in m_datatable, so DTRow 5 updates Rows(5).
                        DTRowNo = dr("DTRow").ToString

                        m_datatable.Rows(DTRowNo)("LinkFolder") = txtName.Text
                        ' Only the folder's own row is renamed; link rows keep their names and
                        ' just move to the renamed folder.
                        If m_datatable.Rows(DTRowNo)("LinkType") = "Folder" Then
                            m_datatable.Rows(DTRowNo)("LinkName") = txtName.Text
                        End If

                    Next
                    DVEdit = Nothing
                    DTEdit = Nothing


            End Select

            ' Set after any save that passes validation.
            bolLinkChanges = True
            Me.Close()

        End If

    End Sub

End Class
