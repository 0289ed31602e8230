<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Coletor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Coletor))
        Me.lblTexto = New System.Windows.Forms.Label()
        Me.txtTeclado = New System.Windows.Forms.TextBox()
        Me.lblIP = New System.Windows.Forms.Label()
        Me.lblUsuarioLogado = New System.Windows.Forms.Label()
        Me.picTopo = New System.Windows.Forms.PictureBox()
        Me.picRodape = New System.Windows.Forms.PictureBox()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        CType(Me.picTopo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRodape, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTexto
        '
        Me.lblTexto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblTexto.BackColor = System.Drawing.Color.White
        Me.lblTexto.Font = New System.Drawing.Font("Tahoma", 19.25!, System.Drawing.FontStyle.Bold)
        Me.lblTexto.ForeColor = System.Drawing.Color.Maroon
        Me.lblTexto.Location = New System.Drawing.Point(14, 136)
        Me.lblTexto.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTexto.Name = "lblTexto"
        Me.lblTexto.Size = New System.Drawing.Size(297, 99)
        Me.lblTexto.TabIndex = 0
        Me.lblTexto.Text = "Bradabex"
        Me.lblTexto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTeclado
        '
        Me.txtTeclado.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTeclado.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTeclado.Font = New System.Drawing.Font("Tahoma", 18.25!, System.Drawing.FontStyle.Bold)
        Me.txtTeclado.Location = New System.Drawing.Point(16, 241)
        Me.txtTeclado.Name = "txtTeclado"
        Me.txtTeclado.Size = New System.Drawing.Size(295, 37)
        Me.txtTeclado.TabIndex = 1
        '
        'lblIP
        '
        Me.lblIP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblIP.AutoSize = True
        Me.lblIP.Font = New System.Drawing.Font("Tahoma", 11.75!, System.Drawing.FontStyle.Bold)
        Me.lblIP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIP.Location = New System.Drawing.Point(6, 289)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(24, 19)
        Me.lblIP.TabIndex = 2
        Me.lblIP.Text = "ip"
        '
        'lblUsuarioLogado
        '
        Me.lblUsuarioLogado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblUsuarioLogado.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.lblUsuarioLogado.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblUsuarioLogado.ForeColor = System.Drawing.Color.White
        Me.lblUsuarioLogado.Image = Global.Bradabex.Servicos.GerenciadorIndustrial.Console.My.Resources.Resources.background
        Me.lblUsuarioLogado.Location = New System.Drawing.Point(10, 13)
        Me.lblUsuarioLogado.Name = "lblUsuarioLogado"
        Me.lblUsuarioLogado.Size = New System.Drawing.Size(306, 26)
        Me.lblUsuarioLogado.TabIndex = 3
        Me.lblUsuarioLogado.Text = "Usuário"
        Me.lblUsuarioLogado.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picTopo
        '
        Me.picTopo.BackgroundImage = CType(resources.GetObject("picTopo.BackgroundImage"), System.Drawing.Image)
        Me.picTopo.Dock = System.Windows.Forms.DockStyle.Top
        Me.picTopo.Location = New System.Drawing.Point(0, 0)
        Me.picTopo.Name = "picTopo"
        Me.picTopo.Size = New System.Drawing.Size(328, 55)
        Me.picTopo.TabIndex = 1004
        Me.picTopo.TabStop = False
        '
        'picRodape
        '
        Me.picRodape.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.picRodape.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picRodape.Image = CType(resources.GetObject("picRodape.Image"), System.Drawing.Image)
        Me.picRodape.Location = New System.Drawing.Point(0, 315)
        Me.picRodape.Name = "picRodape"
        Me.picRodape.Size = New System.Drawing.Size(328, 26)
        Me.picRodape.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picRodape.TabIndex = 1013
        Me.picRodape.TabStop = False
        '
        'picLogo
        '
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(30, 42)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(270, 91)
        Me.picLogo.TabIndex = 1014
        Me.picLogo.TabStop = False
        '
        'Coletor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(328, 341)
        Me.Controls.Add(Me.lblUsuarioLogado)
        Me.Controls.Add(Me.picTopo)
        Me.Controls.Add(Me.lblTexto)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.picRodape)
        Me.Controls.Add(Me.lblIP)
        Me.Controls.Add(Me.txtTeclado)
        Me.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Coletor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ":: Coletor Virtual ::"
        CType(Me.picTopo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRodape, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTexto As System.Windows.Forms.Label
    Friend WithEvents txtTeclado As System.Windows.Forms.TextBox
    Friend WithEvents lblIP As System.Windows.Forms.Label
    Friend WithEvents lblUsuarioLogado As System.Windows.Forms.Label
    Friend WithEvents picTopo As System.Windows.Forms.PictureBox
    Friend WithEvents picRodape As System.Windows.Forms.PictureBox
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox

End Class
