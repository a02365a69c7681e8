<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.imlIconsSmall = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.C1FlexGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGrid1.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Rows.DefaultSize = 19
        Me.C1FlexGrid1.Size = New System.Drawing.Size(855, 691)
        Me.C1FlexGrid1.TabIndex = 0
        '
        'imlIconsSmall
        '
        Me.imlIconsSmall.ImageStream = CType(resources.GetObject("imlIconsSmall.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlIconsSmall.TransparentColor = System.Drawing.Color.White
        Me.imlIconsSmall.Images.SetKeyName(0, "FolderClosed")
        Me.imlIconsSmall.Images.SetKeyName(1, "FolderOpen")
        Me.imlIconsSmall.Images.SetKeyName(2, "ItemFile")
        Me.imlIconsSmall.Images.SetKeyName(3, "ItemWork")
        Me.imlIconsSmall.Images.SetKeyName(4, "ItemWorkEvent")
        Me.imlIconsSmall.Images.SetKeyName(5, "ItemWorkEventFolder")
        Me.imlIconsSmall.Images.SetKeyName(6, "ItemWorkEventFolderOpen")
        Me.imlIconsSmall.Images.SetKeyName(7, "Busy")
        Me.imlIconsSmall.Images.SetKeyName(8, "Delayed")
        Me.imlIconsSmall.Images.SetKeyName(9, "ItemWorkInformation")
        Me.imlIconsSmall.Images.SetKeyName(10, "ItemWorkCustodian")
        Me.imlIconsSmall.Images.SetKeyName(11, "ItemFileDeleted")
        Me.imlIconsSmall.Images.SetKeyName(12, "ItemFileBlue")
        Me.imlIconsSmall.Images.SetKeyName(13, "ItemWorkDataVendor")
        Me.imlIconsSmall.Images.SetKeyName(14, "ItemFileSaved")
        Me.imlIconsSmall.Images.SetKeyName(15, "ItemWorkBusy")
        Me.imlIconsSmall.Images.SetKeyName(16, "ItemWorkDelayed")
        Me.imlIconsSmall.Images.SetKeyName(17, "ItemWorkEventBusy")
        Me.imlIconsSmall.Images.SetKeyName(18, "ItemWorkEventDelayed")
        Me.imlIconsSmall.Images.SetKeyName(19, "ItemWorkEventFolderBusy")
        Me.imlIconsSmall.Images.SetKeyName(20, "ItemWorkEventFolderDelayed")
        Me.imlIconsSmall.Images.SetKeyName(21, "ItemWorkCustodianBusy")
        Me.imlIconsSmall.Images.SetKeyName(22, "ItemWorkCustodianDelayed")
        Me.imlIconsSmall.Images.SetKeyName(23, "ItemWorkInformationBusy")
        Me.imlIconsSmall.Images.SetKeyName(24, "ItemWorkInformationDelayed")
        Me.imlIconsSmall.Images.SetKeyName(25, "ItemWorkDataVendorBusy")
        Me.imlIconsSmall.Images.SetKeyName(26, "ItemWorkDataVendorDelayed")
        Me.imlIconsSmall.Images.SetKeyName(27, "ItemWorkElective")
        Me.imlIconsSmall.Images.SetKeyName(28, "ItemWorkElectiveBusy")
        Me.imlIconsSmall.Images.SetKeyName(29, "ItemWorkElectiveDelayed")
        Me.imlIconsSmall.Images.SetKeyName(30, "ItemFileBusy")
        Me.imlIconsSmall.Images.SetKeyName(31, "ItemFileDeletedBusy")
        Me.imlIconsSmall.Images.SetKeyName(32, "FolderClosedSmallCount")
        Me.imlIconsSmall.Images.SetKeyName(33, "FolderOpenSmallCount")
        Me.imlIconsSmall.Images.SetKeyName(34, "Tick")
        Me.imlIconsSmall.Images.SetKeyName(35, "Flag_Blue")
        Me.imlIconsSmall.Images.SetKeyName(36, "Flag_Green")
        Me.imlIconsSmall.Images.SetKeyName(37, "UserAlert")
        Me.imlIconsSmall.Images.SetKeyName(38, "FollowUp")
        Me.imlIconsSmall.Images.SetKeyName(39, "Blank.png")
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(855, 691)
        Me.Controls.Add(Me.C1FlexGrid1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents imlIconsSmall As System.Windows.Forms.ImageList

End Class
