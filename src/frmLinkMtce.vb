' A modal dialog for adding or editing one link record in the shared m_datatable. The caller uses
' Show to pass the mode, row index and current values into fields, and Load copies them into the
' controls. The save buttons and the Enter key all call Save_Record, which validates input and
' rejects duplicate or conflicting URLs. It then appends a new row or overwrites row m_Row, and
' sets bolLinkChanges. After a successful save, Save & New keeps the dialog open and switches it
' to NEW mode so that another link can be entered into the same folder.
Imports System.Data.OleDb

Imports Microsoft.Office
Imports System.Runtime.InteropServices

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Core
Imports System.IO


Public Class frmLinkMtce
    ''' <summary>
    ''' "NEW" adds a row. Save_Record treats every other value as an edit of row m_Row, but its
    ''' duplicate skip only applies when the value is exactly "EDIT".
    ''' </summary>
    Dim m_CurrentMode As String
    Dim m_CurrentFolder As String
    Dim m_CurrentText As String
    Dim m_CurrentURL As String
    Dim m_CurrentImage As String
    Dim m_CurrentAltImg As String
    Dim m_CurrentName As String
    ''' <summary>
    ''' This is a position in m_datatable.Rows, used for updates. The duplicate check also compares
    ''' it with the DTRow column to recognise the record being edited.
    ''' </summary>
    Dim m_Row As Integer

    ''' <summary>
    ''' Holds the trimmed URL as loaded in edit mode, so that saving an unchanged URL skips the
    ''' duplicate search.
    ''' </summary>
    Dim sav_Link As String
    Dim sav_Group As String

    ''' <summary>
    ''' Callers must use this overload rather than the base Show so that the mode and values are set
    ''' before Load runs.
    ''' </summary>
    Public Sub Show(ByVal pmode As String, ByVal prow As Integer, _
                    ByVal pfolder As String _
                    , ByVal ptext As String _
                    , ByVal purl As String, ByVal pimage As String _
                    , ByVal palt As String, ByVal pname As String)

        m_CurrentMode = pmode
        m_Row = prow
        m_CurrentFolder = pfolder
        m_CurrentText = ptext
        m_CurrentURL = purl
        m_CurrentImage = pimage
        m_CurrentAltImg = palt
        m_CurrentName = pname

        ' The fields must be set before ShowDialog because frmLinkMtce_Load reads them. The call
        ' returns only once the dialog closes.
        Me.ShowDialog()

    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' Returns True only after a row has been written. Every failed check shows a message, focuses
    ''' the offending control and returns False, so the callers keep the dialog open.
    ''' </summary>
    Function Save_Record() As Boolean
        Try
            ' Trimming is written back to the controls, so the saved values and the emptiness
            ' checks below see the same text.
            txtInsertName.Text = Trim(txtInsertName.Text)
            txtLinkText.Text = Trim(txtLinkText.Text)

            If txtInsertName.Text = "" Then
                MsgBox("Insert Link Name must be entered", MsgBoxStyle.OkOnly, "Ralsarex")
                txtInsertName.Focus()
                Return False
            End If
            ' Ignore Links entries need no display text, so the name fills the blank. This must
            ' run before the Text-to-Display check.
            If m_CurrentFolder = "Ignore Links" And txtLinkText.Text = "" Then
                txtLinkText.Text = txtInsertName.Text
            End If

            If txtLinkText.Text = "" And cboType.Text = "Text" And m_CurrentFolder <> "Ignore Links" Then
                MsgBox("Text to Display must be entered", MsgBoxStyle.OkOnly, "Ralsarex")
                txtLinkText.Focus()
                Return False
            End If
            If cboLink.Text = "" Then
                MsgBox("Hyperlink Address must be entered", MsgBoxStyle.OkOnly, "Ralsarex")
                cboLink.Focus()
                Return False
            End If
            If Not Valid_Link(cboLink.Text) Then 'check valid
                MsgBox("Invalid Address format", MsgBoxStyle.OkOnly, "Ralsarex")
                cboLink.Focus()
                Return False
            End If
            ' For Text type, an empty image is allowed and is cleared anyway before the save.
            If cboType.Text = "Image" And txtImage.Text = "" Then
                'only the image field can be blank and only if type is Text
                MsgBox("Image Location must be entered", MsgBoxStyle.OkOnly, "Ralsarex")
                txtImage.Focus()
                Return False
            End If

            ' An edit that keeps its loaded URL cannot create a new conflict, so the search is
            ' skipped. Any URL change is searched like a new one.
            If m_CurrentMode = "EDIT" And cboLink.Text = sav_Link Then
                'if changing virgin URL then don't check for dups
            Else
                If m_datatable Is Nothing Then
                    GoTo skip_check
                End If

                Dim mview As New DataView(m_datatable)
                'first check for dup
                mview.RowFilter = "Status = 'A' and LinkType <> 'Folder' and LinkURL = '" & cboLink.Text.Replace("'", "''") & "'"

                Dim myTable As DataTable
                ' Distinct folder and row pairs for the same active URL. Each pair is judged
                ' against the target folder below.
                myTable = mview.ToTable(True, "LinkFolder", "DTRow")
                For Each item In myTable.Rows
                    Dim sFolder As String = item("LinkFolder").ToString   'the group - labels
                    Dim DTrow_check As Integer = item("DTRow").ToString
                    ' Insert Links rows are stored with an empty LinkFolder, so an empty folder
                    ' matches a target of "Insert Links". For example, an existing row with
                    ' LinkFolder "" and the same URL blocks a new Insert Links entry.
                    If sFolder = m_CurrentFolder Or (sFolder = "" And m_CurrentFolder = "Insert Links") Then
                        MsgBox("Link already exists in this Folder", MsgBoxStyle.OkOnly, "Ralsarex")
                        cboLink.Focus()
                        Return False
                    End If
                    ' Each folder is handled differently when it differs from the target folder:
                    ' Web Links never conflicts, Ignore Links always conflicts, and any other
                    ' folder conflicts only when the target is Ignore Links. In every case the row
                    ' being edited is excluded.
                    Select Case sFolder 'other group labels
                        Case "Web Links"
                            'never a dup
                        Case "Ignore Links"
                            If m_CurrentMode = "EDIT" And DTrow_check = m_Row Then
                                'ignore

                            Else
                                MsgBox("Link already exists in Ignore Links folder." & vbCrLf & _
                                "Cannot be in both locations", MsgBoxStyle.OkOnly, "Ralsarex")
                                cboLink.Focus()
                                Return False
                            End If

                        Case Else
                            If m_CurrentMode = "EDIT" And DTrow_check = m_Row Then
                                'ignore self
                            Else

                            ' A URL found in an insert folder may be added to another insert
                            ' folder, but not to Ignore Links.
                            If m_CurrentFolder = "Ignore Links" Then
                                MsgBox("Link already exists in Insert Link folder." & vbCrLf & _
                                    "Cannot be in both locations", MsgBoxStyle.OkOnly, "Ralsarex")
                                cboLink.Focus()
                                Return False
                            End If
                            End If
                    End Select
                Next
            End If
skip_check:
            Dim cbStatus As Boolean

            ' Ignore Links rows are saved with Status column False, and every other folder with
            ' True. The same flag selects the type image.
            If m_CurrentFolder = "Ignore Links" Then
                cbStatus = False
            Else
                cbStatus = True
            End If
            Dim img_index As Integer
            img_index = GetImageIndex(cbStatus, cboType.Text)
            ' Only the fields for the chosen type are kept. Text clears the image and alt text,
            ' and Image clears the display text.
            If cboType.Text = "Text" Then
                txtImage.Text = ""
                txtAltImage.Text = ""

            Else
                txtLinkText.Text = ""
            End If

            ' Both branches write to m_datatable without a Nothing check, unlike the duplicate
            ' search, which skips when m_datatable is Nothing.
            Select Case m_CurrentMode

                Case "NEW"

                    Dim FolderSav As String = m_CurrentFolder
                    ' "Insert Links" is stored as an empty LinkFolder, matching the duplicate
                    ' check and the edit branch.
                    If m_CurrentFolder = "Insert Links" Then FolderSav = ""
                    ' Values are positional, so their order must match the column order of
                    ' m_datatable.
                    m_datatable.Rows.Add(cbStatus, ImageList1.Images.Item(img_index) _
                     , txtInsertName.Text, txtLinkText.Text, cboLink.Text _
                     , Format(Now, "yyyy-MM-dd HH:mm:ss"), ImageList1.Images.Item(2) _
                     , cboType.Text, m_linkseq, 0, FolderSav _
                     , txtImage.Text, txtAltImage.Text, 0, m_DTRow, "A")
                    ' Both counters advance after every add, so the next new row gets the next
                    ' DTRow and sequence values.
                    m_DTRow = m_DTRow + 1
                    m_linkseq = m_linkseq + 1

                ' The Status column, sequence, timestamp and DTRow of the edited row are left
                ' unchanged.
                Case Else 'edit
                    m_datatable.Rows(m_Row).Item("LinkTypeImg") = ImageList1.Images.Item(img_index)
                    If m_CurrentFolder = "Insert Links" Then
                        m_datatable.Rows(m_Row).Item("LinkFolder") = ""
                    Else
                        m_datatable.Rows(m_Row).Item("LinkFolder") = m_CurrentFolder
                    End If

                    m_datatable.Rows(m_Row).Item("LinkText") = txtLinkText.Text
                    m_datatable.Rows(m_Row).Item("LinkURL") = cboLink.Text
                    m_datatable.Rows(m_Row).Item("LinkType") = cboType.Text
                    m_datatable.Rows(m_Row).Item("ImageFilename") = txtImage.Text
                    m_datatable.Rows(m_Row).Item("ImageAltText") = txtAltImage.Text
                    m_datatable.Rows(m_Row).Item("LinkName") = txtInsertName.Text
            End Select
            ' Any successful add or edit sets this shared flag. It is never cleared here.
            bolLinkChanges = True
            Return True
        Catch ex As Exception
            handleError(ex, "frmEdit", "Save_Record", "")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Fills the address dropdown with the distinct URLs of active Web Links rows, so a known
    ''' address can be picked. The list is emptied first, so repeated calls do not duplicate
    ''' entries.
    ''' </summary>
    Private Sub cboLink_Populate()

        cboLink.Items.Clear()

        If m_datatable Is Nothing Then
            Exit Sub
        End If

        Dim mview As New DataView(m_datatable)
        mview.RowFilter = "Status = 'A' and LinkFolder = 'Web Links'"
        Dim myTable As DataTable
        myTable = mview.ToTable(True, "LinkURL")
        For Each item In myTable.Rows
            cboLink.Items.Add(item("LinkURL").ToString)
        Next
        myTable = Nothing
        mview = Nothing
    End Sub
    ''' <summary>
    ''' In edit mode, the type is inferred from the image field: an empty image means Text. Setting
    ''' cboType.Text here may change the visible panels through SelectedIndexChanged.
    ''' </summary>
    Private Sub frmLinkMtce_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        labFolder.Text = m_CurrentFolder
        cboLink_Populate()

        Select Case m_CurrentMode

            Case "NEW"

                Me.Text = "Link: New"
                If m_CurrentFolder = "Ignore Links" Then
                    labHdg.Text = "Add Link to Ignore"
                Else
                    labHdg.Text = "Add Link to Insert"
                End If

                cboType.Text = "Text"
            Case Else
                Me.Text = "Link: Edit"
                labHdg.Text = "Link:  Edit"
                txtLinkText.Text = m_CurrentText
                cboLink.Text = m_CurrentURL
                txtImage.Text = m_CurrentImage
                txtAltImage.Text = m_CurrentAltImg
                txtInsertName.Text = m_CurrentName
                If txtImage.Text = "" Then
                    cboType.Text = "Text"
                Else
                    cboType.Text = "Image"
                End If

                ' Captured after the controls are filled, so it matches the URL that Save_Record
                ' compares against.
                sav_Link = Trim(cboLink.Text)
                sav_Group = m_CurrentFolder
        End Select


    End Sub
    Private Sub txtLink_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.SelectAll()
    End Sub
    Private Sub txtLinkText_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLinkText.Enter
        sender.SelectAll()
    End Sub
    ''' <summary>
    ''' Copies the chosen file path into the image location field. Cancelling the picker leaves the
    ''' field unchanged.
    ''' </summary>
    Private Sub btnAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddress.Click

        OpenFileDialog1.InitialDirectory = "C"
        OpenFileDialog1.Filter = "All Files (*.*)|*.*"
        OpenFileDialog1.Title = "Please select an Image file"
        OpenFileDialog1.RestoreDirectory = False
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtImage.Text = OpenFileDialog1.FileName
        End If

    End Sub
    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        If Not Save_Record() Then
            Return
        End If
        Me.Close()
    End Sub


    ''' <summary>
    ''' An edited row stays saved. The cleared form then adds new rows to the same folder until the
    ''' dialog closes.
    ''' </summary>
    Private Sub btnSaveNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveNew.Click
        If Not Save_Record() Then
            Return
        End If

        txtInsertName.Text = ""
        txtImage.Text = ""
        txtAltImage.Text = ""
        cboLink.Text = ""
        txtLinkText.Text = ""
        txtLinkText.Focus()
        m_CurrentMode = "NEW"
        Me.Text = "Link: New"
        If m_CurrentFolder = "Ignore Links" Then
            labHdg.Text = "Add Link to Ignore"
        Else
            labHdg.Text = "Add Link to Insert"
        End If
    End Sub
    ''' <summary>
    ''' Shows only the panels that the chosen link type needs. The address panel stays visible for
    ''' both types.
    ''' </summary>
    Private Sub cboType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboType.SelectedIndexChanged

        If cboType.Text = "Text" Then
            GroupBox1.Text = "Hyperlink: "
            panHText.Visible = True
            panWebURL.Visible = True
            panAltText.Visible = False
            panImageLocn.Visible = False
        Else

            GroupBox1.Text = "Image: "
            panHText.Visible = False
            panWebURL.Visible = True
            panAltText.Visible = True
            panImageLocn.Visible = True
        End If

        ' Ignore Links entries never show display-text or alt-text panels, whatever the type.
        If m_CurrentFolder = "Ignore Links" Then
            panHText.Visible = False
            panAltText.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Enter in any text box saves and closes, and stays open if validation fails.
    ''' </summary>
    Private Sub Text_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInsertName.KeyDown, txtAltImage.KeyDown, txtLinkText.KeyDown, txtImage.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key press stops the Enter key from reaching the control.
            e.SuppressKeyPress = True
            If Not Save_Record() Then
                Return
            End If
            Me.Close()
        End If
    End Sub
    Private Sub Cbo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboLink.KeyDown, cboType.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            If Not Save_Record() Then
                Return
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Paints a diagonal gradient from dark grey to light grey over the whole form, disposing the
    ''' brush after each paint.
    ''' </summary>
    Private Sub frmLinkMtce_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim rect As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
        Dim backBrush As Brush = New System.Drawing.Drawing2D.LinearGradientBrush(rect, _
                    System.Drawing.Color.FromArgb(50, 50, 50), System.Drawing.Color.FromArgb(220, 220, 220), _
                    System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
        e.Graphics.FillRectangle(backBrush, rect)
        backBrush.Dispose()
    End Sub
 
    ''' <summary>
    ''' The pattern is anchored only at the start, so any text may follow a matching prefix. Case is
    ''' ignored.
    ''' </summary>
    Private Function Valid_Link(ByVal slink As String) As Boolean
        If Not System.Text.RegularExpressions.Regex.IsMatch(slink, _
        "^" & gUserPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Return False
        End If
        Return True

    End Function
End Class
