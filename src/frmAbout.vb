' About dialog that builds its caption on load from fixed text and the application's product
' version, shows a caller-supplied summary text, and closes when OK is pressed.
Imports MSTCatalog.ModCatalog
Public Class frmAbout
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region


    Private Sub bttnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnOk.Click
        Me.Close()
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblCaption.Text = "MST Catalog - Measurement Database" & vbCrLf
        ' The version comes from the running application's product version.
        lblCaption.Text &= "Version: " & System.Windows.Forms.Application.ProductVersion & vbCrLf
        lblCaption.Text &= "A component of Rendalor Master Software Tools"
    End Sub

    Public Sub SetSummary(ByVal Summary As String)
        ' Three tab stops at 20, 100 and 140 are applied before the text is assigned, so
        ' tab-separated columns in the summary line up.
        Dim arrTabs(2) As Integer
        arrTabs(0) = 20
        arrTabs(1) = 100
        arrTabs(2) = 140
        SetTabStops(Me.txtAbout.Handle, EM_SETTABSTOPS, arrTabs.Length, arrTabs(0))
        txtAbout.Text = Summary
    End Sub
End Class
