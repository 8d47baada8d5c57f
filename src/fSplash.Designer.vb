<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fSplash
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fSplash))
        Me.StatusBar = New System.Windows.Forms.StatusStrip
        Me.StatusBar_ProgressBar = New System.Windows.Forms.ToolStripStatusLabel
        Me.labModuleName = New System.Windows.Forms.Label
        Me.labMainHeader = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.labVersion0 = New System.Windows.Forms.Label
        Me.labVersion1 = New System.Windows.Forms.Label
        Me.tmClose = New System.Windows.Forms.Timer(Me.components)
        Me.labVersion2 = New System.Windows.Forms.Label
        Me.tableFunctions = New System.Windows.Forms.TableLayoutPanel
        Me.labRegSysCount = New System.Windows.Forms.Label
        Me.labWatchedSys = New System.Windows.Forms.Label
        Me.labPrinting = New System.Windows.Forms.Label
        Me.labRegPrint = New System.Windows.Forms.Label
        Me.labRegMail = New System.Windows.Forms.Label
        Me.labInformation = New System.Windows.Forms.Label
        Me.labRegUser = New System.Windows.Forms.Label
        Me.StatusBar.SuspendLayout()
        Me.tableFunctions.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.BackColor = System.Drawing.Color.Transparent
        Me.StatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusBar_ProgressBar})
        Me.StatusBar.Location = New System.Drawing.Point(444, 4)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(291, 24)
        Me.StatusBar.SizingGrip = False
        Me.StatusBar.TabIndex = 28
        '
        'StatusBar_ProgressBar
        '
        Me.StatusBar_ProgressBar.AutoSize = False
        Me.StatusBar_ProgressBar.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.StatusBar_ProgressBar.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.StatusBar_ProgressBar.Name = "StatusBar_ProgressBar"
        Me.StatusBar_ProgressBar.Size = New System.Drawing.Size(274, 20)
        Me.StatusBar_ProgressBar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labModuleName
        '
        Me.labModuleName.AutoSize = True
        Me.labModuleName.BackColor = System.Drawing.Color.Transparent
        Me.labModuleName.Font = New System.Drawing.Font("Arial Black", 20.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labModuleName.ForeColor = System.Drawing.Color.White
        Me.labModuleName.Location = New System.Drawing.Point(244, -2)
        Me.labModuleName.Name = "labModuleName"
        Me.labModuleName.Size = New System.Drawing.Size(112, 38)
        Me.labModuleName.TabIndex = 26
        Me.labModuleName.Text = "Config"
        '
        'labMainHeader
        '
        Me.labMainHeader.AutoSize = True
        Me.labMainHeader.BackColor = System.Drawing.Color.Transparent
        Me.labMainHeader.Font = New System.Drawing.Font("Arial Black", 20.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labMainHeader.ForeColor = System.Drawing.Color.White
        Me.labMainHeader.Location = New System.Drawing.Point(1, -2)
        Me.labMainHeader.Name = "labMainHeader"
        Me.labMainHeader.Size = New System.Drawing.Size(224, 38)
        Me.labMainHeader.TabIndex = 27
        Me.labMainHeader.Text = "DralaNix.Tools"
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(495, 183)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(57, 25)
        Me.cmdClose.TabIndex = 25
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'labVersion0
        '
        Me.labVersion0.BackColor = System.Drawing.Color.Transparent
        Me.labVersion0.Cursor = System.Windows.Forms.Cursors.Default
        Me.labVersion0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labVersion0.ForeColor = System.Drawing.Color.White
        Me.labVersion0.Location = New System.Drawing.Point(486, 183)
        Me.labVersion0.Name = "labVersion0"
        Me.labVersion0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labVersion0.Size = New System.Drawing.Size(235, 13)
        Me.labVersion0.TabIndex = 24
        Me.labVersion0.Text = "Version 1.00"
        Me.labVersion0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'labVersion1
        '
        Me.labVersion1.BackColor = System.Drawing.Color.Transparent
        Me.labVersion1.Cursor = System.Windows.Forms.Cursors.Default
        Me.labVersion1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labVersion1.ForeColor = System.Drawing.Color.White
        Me.labVersion1.Location = New System.Drawing.Point(486, 200)
        Me.labVersion1.Name = "labVersion1"
        Me.labVersion1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labVersion1.Size = New System.Drawing.Size(235, 13)
        Me.labVersion1.TabIndex = 23
        Me.labVersion1.Text = "(c) 2008 DralaNix GmbH"
        Me.labVersion1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tmClose
        '
        Me.tmClose.Interval = 6000
        '
        'labVersion2
        '
        Me.labVersion2.BackColor = System.Drawing.Color.Transparent
        Me.labVersion2.Cursor = System.Windows.Forms.Cursors.Default
        Me.labVersion2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labVersion2.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.labVersion2.Location = New System.Drawing.Point(486, 4)
        Me.labVersion2.Name = "labVersion2"
        Me.labVersion2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labVersion2.Size = New System.Drawing.Size(235, 13)
        Me.labVersion2.TabIndex = 23
        Me.labVersion2.Text = "DralaNix.Lib 1.00 (001)"
        Me.labVersion2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.labVersion2.Visible = False
        '
        'tableFunctions
        '
        Me.tableFunctions.AutoSize = True
        Me.tableFunctions.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.tableFunctions.ColumnCount = 2
        Me.tableFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tableFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tableFunctions.Controls.Add(Me.labRegSysCount, 1, 0)
        Me.tableFunctions.Controls.Add(Me.labWatchedSys, 0, 0)
        Me.tableFunctions.Controls.Add(Me.labPrinting, 0, 1)
        Me.tableFunctions.Controls.Add(Me.labRegPrint, 1, 1)
        Me.tableFunctions.Controls.Add(Me.labRegMail, 1, 2)
        Me.tableFunctions.Controls.Add(Me.labInformation, 0, 2)
        Me.tableFunctions.ForeColor = System.Drawing.Color.Black
        Me.tableFunctions.Location = New System.Drawing.Point(28, 88)
        Me.tableFunctions.Name = "tableFunctions"
        Me.tableFunctions.RowCount = 3
        Me.tableFunctions.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tableFunctions.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tableFunctions.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tableFunctions.Size = New System.Drawing.Size(197, 57)
        Me.tableFunctions.TabIndex = 30
        Me.tableFunctions.Visible = False
        '
        'labRegSysCount
        '
        Me.labRegSysCount.AutoSize = True
        Me.labRegSysCount.BackColor = System.Drawing.Color.Transparent
        Me.labRegSysCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labRegSysCount.Location = New System.Drawing.Point(149, 3)
        Me.labRegSysCount.Margin = New System.Windows.Forms.Padding(3)
        Me.labRegSysCount.Name = "labRegSysCount"
        Me.labRegSysCount.Size = New System.Drawing.Size(45, 13)
        Me.labRegSysCount.TabIndex = 0
        Me.labRegSysCount.Text = "Label3"
        '
        'labWatchedSys
        '
        Me.labWatchedSys.AutoSize = True
        Me.labWatchedSys.BackColor = System.Drawing.Color.Transparent
        Me.labWatchedSys.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labWatchedSys.Location = New System.Drawing.Point(3, 3)
        Me.labWatchedSys.Margin = New System.Windows.Forms.Padding(3)
        Me.labWatchedSys.Name = "labWatchedSys"
        Me.labWatchedSys.Size = New System.Drawing.Size(140, 13)
        Me.labWatchedSys.TabIndex = 0
        Me.labWatchedSys.Text = "Überwachbare Systeme"
        '
        'labPrinting
        '
        Me.labPrinting.AutoSize = True
        Me.labPrinting.BackColor = System.Drawing.Color.Transparent
        Me.labPrinting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labPrinting.Location = New System.Drawing.Point(3, 22)
        Me.labPrinting.Margin = New System.Windows.Forms.Padding(3)
        Me.labPrinting.Name = "labPrinting"
        Me.labPrinting.Size = New System.Drawing.Size(89, 13)
        Me.labPrinting.TabIndex = 0
        Me.labPrinting.Text = "Protokolldruck"
        '
        'labRegPrint
        '
        Me.labRegPrint.AutoSize = True
        Me.labRegPrint.BackColor = System.Drawing.Color.Transparent
        Me.labRegPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labRegPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labRegPrint.Location = New System.Drawing.Point(149, 22)
        Me.labRegPrint.Margin = New System.Windows.Forms.Padding(3)
        Me.labRegPrint.Name = "labRegPrint"
        Me.labRegPrint.Size = New System.Drawing.Size(23, 13)
        Me.labRegPrint.TabIndex = 0
        Me.labRegPrint.Text = "    "
        '
        'labRegMail
        '
        Me.labRegMail.AutoSize = True
        Me.labRegMail.BackColor = System.Drawing.Color.Transparent
        Me.labRegMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labRegMail.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labRegMail.Location = New System.Drawing.Point(149, 41)
        Me.labRegMail.Margin = New System.Windows.Forms.Padding(3)
        Me.labRegMail.Name = "labRegMail"
        Me.labRegMail.Size = New System.Drawing.Size(23, 13)
        Me.labRegMail.TabIndex = 0
        Me.labRegMail.Text = "    "
        '
        'labInformation
        '
        Me.labInformation.AutoSize = True
        Me.labInformation.BackColor = System.Drawing.Color.Transparent
        Me.labInformation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labInformation.Location = New System.Drawing.Point(3, 41)
        Me.labInformation.Margin = New System.Windows.Forms.Padding(3)
        Me.labInformation.Name = "labInformation"
        Me.labInformation.Size = New System.Drawing.Size(106, 13)
        Me.labInformation.TabIndex = 0
        Me.labInformation.Text = "Benachrichtigung"
        '
        'labRegUser
        '
        Me.labRegUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labRegUser.AutoSize = True
        Me.labRegUser.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.labRegUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.labRegUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labRegUser.ForeColor = System.Drawing.Color.Black
        Me.labRegUser.Location = New System.Drawing.Point(5, 67)
        Me.labRegUser.Name = "labRegUser"
        Me.labRegUser.Padding = New System.Windows.Forms.Padding(3, 0, 3, 2)
        Me.labRegUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labRegUser.Size = New System.Drawing.Size(111, 18)
        Me.labRegUser.TabIndex = 29
        Me.labRegUser.Text = "Registriert für:"
        Me.labRegUser.Visible = False
        '
        'fSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(726, 218)
        Me.ControlBox = False
        Me.Controls.Add(Me.tableFunctions)
        Me.Controls.Add(Me.labRegUser)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.labModuleName)
        Me.Controls.Add(Me.labMainHeader)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.labVersion0)
        Me.Controls.Add(Me.labVersion1)
        Me.Controls.Add(Me.labVersion2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fSplash"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.tableFunctions.ResumeLayout(False)
        Me.tableFunctions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Public WithEvents StatusBar_ProgressBar As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents labModuleName As System.Windows.Forms.Label
    Friend WithEvents labMainHeader As System.Windows.Forms.Label
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents labVersion0 As System.Windows.Forms.Label
    Public WithEvents labVersion1 As System.Windows.Forms.Label
    Public WithEvents tmClose As System.Windows.Forms.Timer
    Public WithEvents labVersion2 As System.Windows.Forms.Label
    Friend WithEvents tableFunctions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents labRegSysCount As System.Windows.Forms.Label
    Friend WithEvents labWatchedSys As System.Windows.Forms.Label
    Friend WithEvents labPrinting As System.Windows.Forms.Label
    Friend WithEvents labRegPrint As System.Windows.Forms.Label
    Friend WithEvents labRegMail As System.Windows.Forms.Label
    Friend WithEvents labInformation As System.Windows.Forms.Label
    Public WithEvents labRegUser As System.Windows.Forms.Label
End Class
