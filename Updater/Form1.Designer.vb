<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.btnProvijeri = New System.Windows.Forms.Button
        Me.btnInstaliraj = New System.Windows.Forms.Button
        Me.progres = New System.Windows.Forms.ProgressBar
        Me.klijent = New System.Net.WebClient
        Me.btnClose = New System.Windows.Forms.Button
        Me.lbOpis = New System.Windows.Forms.Label
        Me.lbDoci = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'btnProvijeri
        '
        Me.btnProvijeri.Location = New System.Drawing.Point(146, 13)
        Me.btnProvijeri.Name = "btnProvijeri"
        Me.btnProvijeri.Size = New System.Drawing.Size(172, 28)
        Me.btnProvijeri.TabIndex = 0
        Me.btnProvijeri.Text = "Provijeri nadogradnju"
        Me.btnProvijeri.UseVisualStyleBackColor = True
        '
        'btnInstaliraj
        '
        Me.btnInstaliraj.Location = New System.Drawing.Point(146, 51)
        Me.btnInstaliraj.Name = "btnInstaliraj"
        Me.btnInstaliraj.Size = New System.Drawing.Size(172, 28)
        Me.btnInstaliraj.TabIndex = 1
        Me.btnInstaliraj.Text = "Instaliraj"
        Me.btnInstaliraj.UseVisualStyleBackColor = True
        '
        'progres
        '
        Me.progres.Location = New System.Drawing.Point(12, 158)
        Me.progres.Name = "progres"
        Me.progres.Size = New System.Drawing.Size(306, 13)
        Me.progres.TabIndex = 4
        '
        'klijent
        '
        Me.klijent.BaseAddress = ""
        Me.klijent.CachePolicy = Nothing
        Me.klijent.Credentials = Nothing
        Me.klijent.Encoding = CType(resources.GetObject("klijent.Encoding"), System.Text.Encoding)
        Me.klijent.Headers = CType(resources.GetObject("klijent.Headers"), System.Net.WebHeaderCollection)
        Me.klijent.QueryString = CType(resources.GetObject("klijent.QueryString"), System.Collections.Specialized.NameValueCollection)
        Me.klijent.UseDefaultCredentials = False
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(146, 109)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(172, 32)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Odustani"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lbOpis
        '
        Me.lbOpis.Location = New System.Drawing.Point(12, 141)
        Me.lbOpis.Name = "lbOpis"
        Me.lbOpis.Size = New System.Drawing.Size(143, 13)
        Me.lbOpis.TabIndex = 5
        '
        'lbDoci
        '
        Me.lbDoci.Location = New System.Drawing.Point(276, 144)
        Me.lbDoci.Name = "lbDoci"
        Me.lbDoci.Size = New System.Drawing.Size(42, 13)
        Me.lbDoci.TabIndex = 6
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(238, 82)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(80, 14)
        Me.LinkLabel1.TabIndex = 7
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Šta je novo ?"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = My.Resources.Resources.updater
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(330, 179)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lbDoci)
        Me.Controls.Add(Me.lbOpis)
        Me.Controls.Add(Me.progres)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnInstaliraj)
        Me.Controls.Add(Me.btnProvijeri)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Updater"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnProvijeri As System.Windows.Forms.Button
    Friend WithEvents btnInstaliraj As System.Windows.Forms.Button
    Friend WithEvents progres As System.Windows.Forms.ProgressBar
    Friend WithEvents klijent As System.Net.WebClient
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lbOpis As System.Windows.Forms.Label
    Friend WithEvents lbDoci As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel

End Class
