' Builds the About dialog entirely in code: the constructor creates two fixed-size labels and an
' OK button and lays them out on a non-resizable dialog, and the Load handler then fills the
' labels from GetAppNameAndVersion(True) and GetSSRightsReserved. The OK button carries
' DialogResult.OK and is both AcceptButton and CancelButton, so Enter, Esc and a click all close a
' modally shown box with OK.
Option Explicit On

''' <summary>
''' Help > About...: the program's name, version and rights.
''' </summary>
Public Class AboutBox
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblNameAndVersion As System.Windows.Forms.Label
    Friend WithEvents lblRightsReserved As System.Windows.Forms.Label
    Friend WithEvents OK_Button As System.Windows.Forms.Button

    Public Sub New()
        Me.lblNameAndVersion = New System.Windows.Forms.Label
        Me.lblRightsReserved = New System.Windows.Forms.Label
        Me.OK_Button = New System.Windows.Forms.Button

        Me.lblNameAndVersion.Location = New System.Drawing.Point(12, 12)
        Me.lblNameAndVersion.Size = New System.Drawing.Size(360, 20)
        Me.lblRightsReserved.Location = New System.Drawing.Point(12, 40)
        Me.lblRightsReserved.Size = New System.Drawing.Size(360, 20)
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(297, 72)
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.Text = "&OK"

        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(384, 107)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblNameAndVersion, Me.lblRightsReserved, Me.OK_Button})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Text = "About"
    End Sub

    ''' <summary>
    ''' The texts are set when the form loads, not when it is constructed.
    ''' </summary>
    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblNameAndVersion.Text = GetAppNameAndVersion(True)
        lblRightsReserved.Text = GetSSRightsReserved()
    End Sub

End Class
