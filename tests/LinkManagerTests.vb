Imports System.Data
Imports System.IO
Imports WebTracker2010

''' <summary>
''' Each test drives the Link Manager form directly and then checks the add-in's link lists and menu
''' after it closes.
''' </summary>
Public Class LinkManagerTests
    ''' <summary>
    ''' Each run starts from the sample links with scheme and host cleared and the pattern
    ''' recomputed. The first handler receives the Link Manager itself, and the rest answer, in
    ''' order, the dialogs it opens.
    ''' </summary>
    Private Shared Sub Manage(ByVal drive As Action(Of frmLinks), ByVal ParamArray dialogs As Action(Of Form)())
        AddIn.UseLinks(AddIn.SampleLinks)
        gUserScheme = ""
        gUserHostName = ""
        gUserPattern = uGetPattern()
        AddIn.Command("click Link Manager", {New Action(Of Form)(Sub(f) drive(CType(f, frmLinks)))}.Concat(dialogs).ToArray())
    End Sub

    ''' <summary>
    ''' Searches top-level nodes and their children, checking children before their parent. A link
    ''' is found by its name in cell 2 of the grid.
    ''' </summary>
    Private Shared Sub Pick(ByVal lm As frmLinks, ByVal folder As String, Optional ByVal link As String = Nothing)
        lm.tvwFolders.SelectedNode = lm.tvwFolders.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)().Concat({n})).First(Function(n) n.Text = folder)
        If link IsNot Nothing Then lm.dgvLinks.CurrentCell = lm.dgvLinks.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells(2).Value = link).Cells(2)
    End Sub

    Private Shared Function Names(ByVal lm As frmLinks) As String()
        Return lm.dgvLinks.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(2).Value)).ToArray()
    End Function

    ''' <summary>
    ''' Uses the name as both the insert name and the link text, then presses Save+Close.
    ''' </summary>
    Private Shared Function LinkForm(ByVal name As String, ByVal url As String) As Action(Of Form)
        Return Sub(f)
                   Dim m As frmLinkMtce = CType(f, frmLinkMtce)
                   m.txtInsertName.Text = name
                   m.cboLink.Text = url
                   m.txtLinkText.Text = name
                   Ui.Press(f, "Save+Close")
               End Sub
    End Function

    Private Shared Function FolderForm(ByVal name As String) As Action(Of Form)
        Return Sub(f)
                   CType(f, frmFolderMtce).txtName.Text = name
                   Ui.Press(f, "Save")
               End Sub
    End Function

    ''' <summary>
    ''' Entries are folder/name, so a link with no folder reads "/Home".
    ''' </summary>
    Private Shared Function Menu() As String()
        Return m_listmenu.Select(Function(l) l.linkfolder & "/" & l.Name).ToArray()
    End Function

    <Fact>
    Public Sub ShowsTheFoldersAndTheirLinks()
        Manage(Sub(lm)
                   Assert.Equal({"Insert Links", "Ignore Links"}, lm.tvwFolders.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   Assert.Equal({"Work"}, m_parentnode.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   Assert.Equal({"Home", "Logo"}, Names(lm))
                   Pick(lm, "Work")
                   Assert.Equal({"Docs", "Wiki"}, Names(lm))
                   ' Cell 0 is the tracking flag: Docs is tracked and Wiki is not.
                   Assert.Equal({True, False}, lm.dgvLinks.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CBool(r.Cells(0).Value)))
                   Pick(lm, "Ignore Links")
                   Assert.Equal({"Skip"}, Names(lm))
                   Assert.True(lm.colTrack.ReadOnly)
                   ' Folder rows share the data table with links, so Work is row 2 between Logo
                   ' and Docs. DTRow runs from 0 to 5, and the counters then stand at 6 rows, 5
                   ' links and 1 folder.
                   Assert.Equal({"Home", "Logo", "Work", "Docs", "Wiki", "Skip"}, m_datatable.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("LinkName"))))
                   Assert.Equal(Enumerable.Range(0, 6), m_datatable.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("DTRow"))))
                   Assert.Equal({6, 5, 1}, {m_DTRow, m_linkseq, m_folderseq})
                   Ui.Press(lm, "Close")
               End Sub)
    End Sub

    <Fact>
    Public Sub AddingLinksAndSavingRewritesTheFileAndTheOpenMessagesMenu()
        gTrackON = False
        AddIn.Command("new")
        Dim folder As String = Path.GetDirectoryName(AddIn.LinksFile)
        ' Counts the "userlinks *.xml" copies already there, because one Save must add exactly
        ' one.
        Dim kept As Integer = Directory.GetFiles(folder, "userlinks *.xml").Length
        Manage(Sub(lm)
                   ' New Folder is answered by FolderForm("Team"). Team is then picked so that the
                   ' first New Link (Plan) goes into it, and the second (News) goes into Work.
                   Ui.Press(lm, "New Folder")
                   Pick(lm, "Team")
                   Ui.Press(lm, "New Link")
                   Pick(lm, "Work")
                   Ui.Press(lm, "New Link")
                   Assert.Equal({"Docs", "Wiki", "News"}, Names(lm))
                   ' The new row's Updated value is parsed in that exact format and must fall
                   ' within the last minute.
                   Dim updated As Date = Date.ParseExact(m_datatable.Rows(m_datatable.Rows.Count - 1)("Updated"), "yyyy-MM-dd HH:mm:ss", Nothing)
                   Assert.InRange(Now - updated, TimeSpan.Zero, TimeSpan.FromMinutes(1))
                   Ui.Press(lm, "Save")
                   Ui.Press(lm, "Close")
               End Sub, FolderForm("Team"), LinkForm("Plan", "http://www.example.com/plan"), LinkForm("News", "http://www.example.com/news"))
        Assert.Equal(kept + 1, Directory.GetFiles(folder, "userlinks *.xml").Length)
        ' A new link follows its folder's existing links and the new folder comes last. Skip stays
        ' in the bypass list rather than the menu.
        Assert.Equal({"/Home", "/Logo", "Work/Docs", "Work/Wiki", "Work/News", "Team/Plan"}, Menu())
        Assert.Contains(m_listbypass, Function(l) l.Name = "Skip" And l.linkfolder = "Ignore Links")
        ' The open message's menu is rebuilt too, showing Work/News followed by the new Team
        ' folder.
        Assert.Contains("Insert Link/Work/News" & Environment.NewLine & "Insert Link/Team", AddIn.Command("ribbons"))
        AddIn.Command("send")
    End Sub

    <Fact>
    Public Sub EditingALinkChangesItsRow()
        Manage(Sub(lm)
                   Pick(lm, "Insert Links", "Home")
                   Ui.Press(lm, "Edit Link")
                   ' Only the name is changed in the edit dialog, so the link text stays "Our home
                   ' page".
                   Assert.Equal({"Start", "Logo"}, Names(lm))
                   Ui.Press(lm, "Save")
                   Ui.Press(lm, "Close")
               End Sub, Sub(f)
                            Dim m As frmLinkMtce = CType(f, frmLinkMtce)
                            Assert.Equal("http://www.example.com/home", m.cboLink.Text)
                            m.txtInsertName.Text = "Start"
                            Ui.Press(f, "Save+Close")
                        End Sub)
        Assert.Equal({"/Start", "/Logo", "Work/Docs", "Work/Wiki"}, Menu())
        Assert.Equal("Our home page", m_listmenu(0).linktext)
    End Sub

    <Fact>
    Public Sub RenamingAFolderMovesItsLinks()
        Manage(Sub(lm)
                   Pick(lm, "Work")
                   Ui.Press(lm, "Rename Folder")
                   Assert.Equal({"Docs", "Wiki"}, Names(lm))
                   Ui.Press(lm, "Save")
                   Ui.Press(lm, "Close")
               End Sub, FolderForm("Jobs"))
        Assert.Equal({"/Home", "/Logo", "Jobs/Docs", "Jobs/Wiki"}, Menu())
    End Sub

    <Fact>
    Public Sub DeletingALinkOnlyMarksItsRow()
        Manage(Sub(lm)
                   Pick(lm, "Work", "Wiki")
                   Ui.Press(lm, "Delete Link")
                   Assert.Equal({"Docs"}, Names(lm))
                   ' Row 4 is Wiki in the order Home, Logo, Work, Docs, Wiki, Skip. Delete only
                   ' sets its Status to "D", and the grid hides that row.
                   Assert.Equal("D", m_datatable.Rows(4)("Status"))
                   Ui.Press(lm, "Save")
                   Ui.Press(lm, "Close")
               End Sub)
        Assert.Equal({"/Home", "/Logo", "Work/Docs"}, Menu())
    End Sub

    <Fact>
    Public Sub SwitchingTheTrackingFlagChangesTheIconAndIsSaved()
        Manage(Sub(lm)
                   Pick(lm, "Work", "Wiki")
                   Dim icon As Object = m_datatable.Rows(4)("LinkTypeImg")
                   ' Switching the flag replaces the row's icon. Closing without Save brings up
                   ' the save question, and answering Yes puts Wiki into the tracked list.
                   lm.dgvLinks.CurrentRow.Cells(0).Value = True
                   Assert.NotSame(icon, m_datatable.Rows(4)("LinkTypeImg"))
                   Ui.Press(lm, "Close")
               End Sub, Ui.Answer("Save the changes", "Yes"))
        Assert.Equal({"Docs", "Wiki"}, m_listtrack.Where(Function(l) l.linkfolder = "Work").Select(Function(l) l.Name))
    End Sub

    <Fact>
    Public Sub TheDialogsOwnChecksStillAnswer()
        ' Expected dialogs, in order: Save+Close with no name is refused, Dup fails because its
        ' URL is already Skip's, and the first link form is cancelled. "Ignore Links" is a
        ' reserved folder name and "Work" already exists. A new Insert Links link with Home's URL
        ' is refused as a duplicate in that folder.
        Manage(Sub(lm)
                   Pick(lm, "Work")
                   Ui.Press(lm, "New Link")
                   Ui.Press(lm, "New Folder")
                   Pick(lm, "Insert Links")
                   Ui.Press(lm, "New Link")
                   Ui.Press(lm, "Close")
               End Sub, Sub(f)
                            Ui.Press(f, "Save+Close")
                            LinkForm("Dup", "http://www.skip.example.com")(f)
                            Ui.Press(f, "Cancel")
                        End Sub,
               Ui.Answer("Insert Link Name must be entered", "OK"), Ui.Answer("Link already exists in Ignore Links folder", "OK"),
               Sub(f)
                   FolderForm("Ignore Links")(f)
                   FolderForm("Work")(f)
                   Ui.Press(f, "Cancel")
               End Sub,
               Ui.Answer("Name is reserved.", "OK"), Ui.Answer("Folder already exists.", "OK"),
               Sub(f)
                   LinkForm("Again", "http://www.example.com/home")(f)
                   Ui.Press(f, "Cancel")
               End Sub, Ui.Answer("Link already exists in this Folder", "OK"))
    End Sub

    <Fact>
    Public Sub ClosingWithUnsavedChangesAsksToSaveThem()
        Dim deleteWork As Action(Of frmLinks) = Sub(lm)
                                                    Pick(lm, "Work")
                                                    Ui.Press(lm, "Delete Folder")
                                                    Assert.Equal({"Home", "Logo"}, Names(lm))
                                                    Ui.Press(lm, "Close")
                                                End Sub
        ' The same deletion is run twice: answering No leaves the file exactly as the sample, and
        ' answering Yes removes Work together with its links.
        Manage(deleteWork, Ui.Answer("Save the changes", "No"))
        Assert.Equal(AddIn.SampleLinks, File.ReadAllText(AddIn.LinksFile))
        Manage(deleteWork, Ui.Answer("Save the changes", "Yes"))
        Assert.Equal({"/Home", "/Logo"}, Menu())
    End Sub
End Class
