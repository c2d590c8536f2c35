Imports System.IO
Imports System.Xml

''' <summary>
''' Edits the user's links in m_datatable, one row per link and per folder, shown through m_dataview
''' filtered to the folder picked in tvwFolders. The tree has the root "Insert Links" with one child
''' per folder, plus a separate top-level "Ignore Links" node. Edits mark rows or change values and
''' set bolLinkChanges, and Save_Links writes the active link rows back to the user links file.
''' </summary>
Public Class frmLinks

    Private Sub frmLinks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The columns follow the value order of the Rows.Add calls in frmLinkMtce and frmFolderMtce.
        If m_datatable.Columns.Count = 0 Then
            m_datatable.Columns.Add("TrackLink", GetType(Boolean))
            m_datatable.Columns.Add("LinkTypeImg", GetType(Image))
            m_datatable.Columns.Add("LinkName")
            m_datatable.Columns.Add("LinkText")
            m_datatable.Columns.Add("LinkURL")
            m_datatable.Columns.Add("Updated")
            m_datatable.Columns.Add("OwnerImg", GetType(Image))
            m_datatable.Columns.Add("LinkType")
            m_datatable.Columns.Add("LinkSeq", GetType(Integer))
            m_datatable.Columns.Add("FolderSeq", GetType(Integer))
            m_datatable.Columns.Add("LinkFolder")
            m_datatable.Columns.Add("ImageFilename")
            m_datatable.Columns.Add("ImageAltText")
            m_datatable.Columns.Add("LinkID", GetType(Integer))
            m_datatable.Columns.Add("DTRow", GetType(Integer))
            m_datatable.Columns.Add("Status")
            m_dataview.Table = m_datatable
        End If
        ' Rows, counters and tree are rebuilt from m_listoptions on every Load, so edits that were
        ' never saved are dropped.
        m_datatable.Rows.Clear()
        m_DTRow = 0
        m_linkseq = 0
        m_folderseq = 0
        tvwFolders.Nodes.Clear()
        m_parentnode = tvwFolders.Nodes.Add("Insert Links")
        ' m_listbypass repeats the untracked links of m_listoptions; only its Ignore Links entries are new.
        For Each opt As lstOptions In m_listoptions.Concat(m_listbypass.Where(Function(o) o.linkfolder = "Ignore Links"))
            ' A folder node and row are made the first time a folder name is met, because
            ' GetNodeByText finds the node after that; options in folders "A", "A", "B" give nodes
            ' A and B with FolderSeq 0 and 1. The empty folder and Ignore Links get no node here.
            If opt.linkfolder <> "" And opt.linkfolder <> "Ignore Links" And GetNodeByText(opt.linkfolder, tvwFolders) Is Nothing Then
                m_parentnode.Nodes.Add(opt.linkfolder)
                ' Folder rows have type "Folder", LinkSeq 0 and the folder's FolderSeq; Show_Links
                ' and Save_Links filter them out, so they appear only as tree nodes.
                m_datatable.Rows.Add(False, ImageList1.Images(2), opt.linkfolder, "", "", "", ImageList1.Images(2), _
                                     "Folder", 0, m_folderseq, opt.linkfolder, "", "", 0, m_DTRow, "A")
                m_DTRow += 1
                m_folderseq += 1
            End If
            ' DTRow is the row's position, as frmLinkMtce and frmFolderMtce index Rows with it.
            m_datatable.Rows.Add(opt.tracklink, ImageList1.Images(GetImageIndex(opt.tracklink, opt.linktype)), opt.Name, opt.linktext, opt.weburl, "", _
                                 ImageList1.Images(2), opt.linktype, m_linkseq, 0, opt.linkfolder, opt.imagefileName, opt.imagealttext, opt.linkid, m_DTRow, "A")
            m_DTRow += 1
            m_linkseq += 1
        Next
        ' It is not under m_parentnode, so the rename and delete handlers refuse it and Save_Links
        ' names it separately.
        tvwFolders.Nodes.Add("Ignore Links")
        tvwFolders.ExpandAll()
        dgvLinks.AutoGenerateColumns = False
        dgvLinks.DataSource = m_dataview
        ' Selecting the root raises AfterSelect, which runs Show_Links and fills the grid with the
        ' loose links.
        tvwFolders.SelectedNode = m_parentnode
        ' It is reset last, so nothing raised while filling and binding counts as an unsaved
        ' change.
        bolLinkChanges = False
    End Sub

    Private Sub tvwFolders_AfterSelect(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvwFolders.AfterSelect
        Show_Links()
    End Sub

    Private Sub Show_Links()
        ' The root "Insert Links" holds the links with an empty LinkFolder.
        Dim sFolder As String = tvwFolders.SelectedNode.Text
        If tvwFolders.SelectedNode Is m_parentnode Then sFolder = ""
        ' Deleted rows (Status D) and folder rows are hidden; selecting folder "A" gives
        ' LinkFolder = 'A'.
        m_dataview.RowFilter = "Status = 'A' and LinkType <> 'Folder' and LinkFolder = '" & sFolder & "'"
        ' While Ignore Links is shown, its track check boxes can't be changed.
        colTrack.ReadOnly = (sFolder = "Ignore Links")
    End Sub

    Private Sub btnNewLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewLink.Click
        Dim frm As New frmLinkMtce
        frm.Show("NEW", 0, tvwFolders.SelectedNode.Text, "", "", "", "", "")
    End Sub

    Private Sub btnEditLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditLink.Click, dgvLinks.CellDoubleClick
        If dgvLinks.CurrentRow Is Nothing Then Exit Sub
        ' A double-click on a cell also arrives here, and the current row's DataRowView supplies
        ' the values the edit form opens with.
        Dim row As DataRowView = dgvLinks.CurrentRow.DataBoundItem
        Dim frm As New frmLinkMtce
        frm.Show("EDIT", row("DTRow"), tvwFolders.SelectedNode.Text, row("LinkText"), row("LinkURL"), row("ImageFilename"), row("ImageAltText"), row("LinkName"))
    End Sub

    Private Sub btnDeleteLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteLink.Click
        If dgvLinks.CurrentRow Is Nothing Then Exit Sub
        ' Rows are only marked, never removed, because DTRow indexes them.
        dgvLinks.CurrentRow.DataBoundItem("Status") = "D"
        bolLinkChanges = True
    End Sub

    Private Sub btnNewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewFolder.Click
        Dim frm As New frmFolderMtce
        frm.Show("NEW", m_parentnode, "")
    End Sub

    Private Sub btnRenameFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRenameFolder.Click
        ' Only direct children of the root are folders, so both the root (no parent) and Ignore
        ' Links (top-level) exit here.
        If tvwFolders.SelectedNode.Parent IsNot m_parentnode Then Exit Sub
        Dim frm As New frmFolderMtce
        frm.Show("EDIT", tvwFolders.SelectedNode, tvwFolders.SelectedNode.Text)
        ' Reapplies the filter with whatever text the selected node has now.
        Show_Links()
    End Sub

    Private Sub btnDeleteFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteFolder.Click
        Dim node As TreeNode = tvwFolders.SelectedNode
        If node.Parent IsNot m_parentnode Then Exit Sub
        ' The match takes in the folder's own Folder row as well as its links, so all of them are
        ' marked D and drop out of the view and of the saved file.
        For Each row As DataRow In m_datatable.Select("Status = 'A' and LinkFolder = '" & node.Text & "'")
            row("Status") = "D"
        Next
        node.Remove()
        tvwFolders.SelectedNode = m_parentnode
        bolLinkChanges = True
    End Sub

    Private Sub dgvLinks_CurrentCellDirtyStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvLinks.CurrentCellDirtyStateChanged
        ' Commits a switched check box at once, so that CellValueChanged follows it.
        dgvLinks.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub dgvLinks_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLinks.CellValueChanged
        ' Only a change in the grid's first column goes on; changes in other columns neither
        ' update the image nor set bolLinkChanges.
        If e.ColumnIndex <> 0 Then Exit Sub
        Dim row As DataRowView = dgvLinks.Rows(e.RowIndex).DataBoundItem
        ' The image is recomputed from the new TrackLink by the same GetImageIndex call that Load
        ' uses.
        row("LinkTypeImg") = ImageList1.Images(GetImageIndex(row("TrackLink"), row("LinkType")))
        bolLinkChanges = True
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Save_Links()
    End Sub

    Private Sub Save_Links()
        Try
            ' CreateDirectory does nothing when the folder exists and creates any missing parent
            ' folders.
            Directory.CreateDirectory(gUserAppPath)
            SaveFile(gUserAppPath & gUserLinksFilename)
            ' A separate view of the same table, so the filters below leave the grid's m_dataview
            ' untouched.
            Dim dv As New DataView(m_datatable)
            Using w As XmlWriter = XmlWriter.Create(gUserAppPath & gUserLinksFilename, New XmlWriterSettings With {.Indent = True})
                w.WriteStartElement("userdata")
                w.WriteStartElement("userlinks")
                ' Each folder's links go together, loose ones first, as Menu1_Populate needs them.
                For Each sFolder As String In {""}.Concat(m_parentnode.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)).Concat({"Ignore Links"})
                    ' With folders A and B, the passes are "", A, B and Ignore Links; each pass
                    ' writes only that folder's active link rows, so folder rows and D rows are
                    ' never saved.
                    dv.RowFilter = "Status = 'A' and LinkType <> 'Folder' and LinkFolder = '" & sFolder & "'"
                    For Each row As DataRowView In dv
                        w.WriteStartElement("link")
                        w.WriteElementString("linkid", row("LinkID").ToString)
                        w.WriteElementString("name", row("LinkName"))
                        w.WriteElementString("weburl", row("LinkURL"))
                        w.WriteElementString("linktype", row("LinkType"))
                        w.WriteElementString("linkfolder", sFolder)
                        w.WriteElementString("imagefilename", row("ImageFilename"))
                        w.WriteElementString("imagealttext", row("ImageAltText"))
                        w.WriteElementString("linktext", row("LinkText"))
                        ' Boolean.ToString gives "True" or "False", which LCase turns into "true"
                        ' or "false".
                        w.WriteElementString("tracklink", LCase(row("TrackLink").ToString))
                        w.WriteEndElement()
                    Next
                Next
            End Using
            Load_User_Links()
            ' Open_Link_Manager refreshes the open messages' menus once the form closes.
            bolRefresh = True
            ' Cleared only after the whole write succeeds; an exception goes to handleError and
            ' leaves bolLinkChanges set, so closing asks again.
            bolLinkChanges = False
        Catch ex As Exception
            handleError(ex, "frmLinks", "Save_Links", "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmLinks_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' AndAlso asks only when something changed. Answering No closes without saving, and the
        ' close still goes ahead if Save_Links fails.
        If bolLinkChanges AndAlso MsgBox("Save the changes to your links?", MsgBoxStyle.YesNo, "Ralsarex") = MsgBoxResult.Yes Then
            Save_Links()
        End If
    End Sub
End Class
