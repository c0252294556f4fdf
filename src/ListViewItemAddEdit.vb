' A modal dialog for adding or editing an entry made of a type (EXEC or FILE), a description, a
' filename and a CLP value. The caller sets the properties, shows the form, and reads the
' properties back when DialogResult is OK. The browse button fills the filename and picks the type
' from the file extension. It also fills in the description when it is empty. The Type setter
' stores its value in a field until Load, because the combo box has no items before then.
Option Explicit On

Imports System.IO

Public Class ListViewItemAddEdit
    Const ERR_FILE_SELECT As String = "Error selecting the target file!"

    Dim SetType As String = ""
    ''' <summary>
    ''' Set only stores the value in SetType, which Load copies into cboType after adding the items.
    ''' Get always reads the current combo text.
    ''' </summary>
    Property [Type]() As String
        Get
            Return cboType.Text
        End Get
        Set(ByVal Value As String)
            SetType = Value
        End Set
    End Property
    Property Description() As String
        Get
            Return txtDescription.Text
        End Get
        Set(ByVal Value As String)
            txtDescription.Text = Value
        End Set
    End Property
    Property Filename() As String
        Get
            Return txtFilename.Text
        End Get
        Set(ByVal Value As String)
            txtFilename.Text = Value
        End Set
    End Property
    Property CLP() As String
        Get
            Return txtCLP.Text
        End Get
        Set(ByVal Value As String)
            txtCLP.Text = Value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ListViewItemAddEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboType.Items.Add("EXEC")
        cboType.Items.Add("FILE")
        ' An empty SetType leaves the combo text blank, so Type returns an empty string unless the
        ' user picks a type.
        If SetType <> "" Then cboType.Text = SetType
    End Sub

    Private Sub btnAppSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAppSelect.Click
        Dim Path As String = ""
        Dim Filename As String = ""

        Try

            ' If the text names an existing file, the browse starts in its folder with that file
            ' preselected. Otherwise the folder is derived from the text, falling back to C:\ if
            ' GetDirectoryName throws, and the name becomes the *.* wildcard.
            If File.Exists(txtFilename.Text) Then
                Path = IO.Path.GetDirectoryName(txtFilename.Text)
                Filename = IO.Path.GetFileName(txtFilename.Text)
            Else
                Try
                    Path = IO.Path.GetDirectoryName(txtFilename.Text)
                Catch ex As Exception
                    Path = "C:\"
                Finally
                    Filename = "*.*"
                End Try
            End If

            If SSUtilsForms.OpenFile(ofdSource, Path, Filename, "*.*", "All Files (*.*)|*.*", ERR_FILE_SELECT, "", True) = Windows.Forms.DialogResult.OK Then

                ' Type follows the Filename variable as it stands after the call: "Setup.EXE"
                ' gives ".exe" and EXEC, while "notes.txt" or ".cmd" gives FILE.
                Dim ExtName As String = IO.Path.GetExtension(Filename).ToLower()

                txtFilename.Text = Filename
                If ExtName = ".exe" Or ExtName = ".bat" Then
                    cboType.Text = "EXEC"
                Else
                    cboType.Text = "FILE"
                End If

                ' An existing description is never overwritten, so only a new or blank entry gets
                ' a default.
                If txtDescription.Text = "" Then
                    txtDescription.Text = IO.Path.GetFileNameWithoutExtension(Filename)
                    ' Caps the description at 50 characters: a 60-character name keeps its first
                    ' 50, and a 12-character name stays whole.
                    txtDescription.Text = txtDescription.Text.Substring(0, IIf(txtDescription.Text.Length > 50, 50, txtDescription.Text.Length))
                End If
            End If

        Catch ex As Exception
            SSUtils.ShowErrorEx(ex, "Error in btnAppSelect_Click()", True, True, False)
        End Try
    End Sub

    Private Sub chkAllowEditFilename_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllowEditFilename.CheckedChanged
        ' Enabling manual editing of the filename also forces the type to FILE.
        txtFilename.Enabled = chkAllowEditFilename.Checked
        If chkAllowEditFilename.Checked Then cboType.Text = "FILE"
    End Sub
End Class
