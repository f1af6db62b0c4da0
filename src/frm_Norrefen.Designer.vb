<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Norrefen
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.menuFichiers = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_Restaurer = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_Sauvegarder = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_Quitter = New System.Windows.Forms.ToolStripMenuItem()
        Me.lbl_AdresseIp = New System.Windows.Forms.Label()
        Me.lbl_nomBase = New System.Windows.Forms.Label()
        Me.tbx_Fichier = New System.Windows.Forms.TextBox()
        Me.lbl_Fichier = New System.Windows.Forms.Label()
        Me.btn_parcourir = New System.Windows.Forms.Button()
        Me.ofd_Restaurer = New System.Windows.Forms.OpenFileDialog()
        Me.ofd_Sauvegarder = New System.Windows.Forms.SaveFileDialog()
        Me.lbl_erreur = New System.Windows.Forms.Label()
        Me.tbx_AdresseIp = New System.Windows.Forms.TextBox()
        Me.cbx_NomBases = New System.Windows.Forms.ComboBox()
        Me.btn_Action = New System.Windows.Forms.Button()
        Me.btn_connecter = New System.Windows.Forms.Button()
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFichiers})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(730, 24)
        Me.MenuStrip.TabIndex = 3
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'menuFichiers
        '
        Me.menuFichiers.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu_Restaurer, Me.menu_Sauvegarder, Me.menu_Quitter})
        Me.menuFichiers.Name = "menuFichiers"
        Me.menuFichiers.Size = New System.Drawing.Size(54, 20)
        Me.menuFichiers.Text = "Fichier"
        '
        'menu_Restaurer
        '
        Me.menu_Restaurer.Name = "menu_Restaurer"
        Me.menu_Restaurer.Size = New System.Drawing.Size(253, 22)
        Me.menu_Restaurer.Text = "Restaurer une base de données"
        '
        'menu_Sauvegarder
        '
        Me.menu_Sauvegarder.Name = "menu_Sauvegarder"
        Me.menu_Sauvegarder.Size = New System.Drawing.Size(253, 22)
        Me.menu_Sauvegarder.Text = "Sauvegarder une base de données"
        '
        'menu_Quitter
        '
        Me.menu_Quitter.Name = "menu_Quitter"
        Me.menu_Quitter.Size = New System.Drawing.Size(253, 22)
        Me.menu_Quitter.Text = "Quitter"
        '
        'lbl_AdresseIp
        '
        Me.lbl_AdresseIp.AutoSize = True
        Me.lbl_AdresseIp.Location = New System.Drawing.Point(34, 51)
        Me.lbl_AdresseIp.Name = "lbl_AdresseIp"
        Me.lbl_AdresseIp.Size = New System.Drawing.Size(111, 13)
        Me.lbl_AdresseIp.TabIndex = 2
        Me.lbl_AdresseIp.Text = "Adresse IP du serveur"
        '
        'lbl_nomBase
        '
        Me.lbl_nomBase.AutoSize = True
        Me.lbl_nomBase.Location = New System.Drawing.Point(37, 105)
        Me.lbl_nomBase.Name = "lbl_nomBase"
        Me.lbl_nomBase.Size = New System.Drawing.Size(81, 13)
        Me.lbl_nomBase.TabIndex = 4
        Me.lbl_nomBase.Text = "Nom de la base"
        '
        'tbx_Fichier
        '
        Me.tbx_Fichier.Location = New System.Drawing.Point(195, 161)
        Me.tbx_Fichier.Name = "tbx_Fichier"
        Me.tbx_Fichier.Size = New System.Drawing.Size(406, 20)
        Me.tbx_Fichier.TabIndex = 2
        '
        'lbl_Fichier
        '
        Me.lbl_Fichier.AutoSize = True
        Me.lbl_Fichier.Location = New System.Drawing.Point(40, 167)
        Me.lbl_Fichier.Name = "lbl_Fichier"
        Me.lbl_Fichier.Size = New System.Drawing.Size(38, 13)
        Me.lbl_Fichier.TabIndex = 6
        Me.lbl_Fichier.Text = "Fichier"
        '
        'btn_parcourir
        '
        Me.btn_parcourir.Location = New System.Drawing.Point(627, 157)
        Me.btn_parcourir.Name = "btn_parcourir"
        Me.btn_parcourir.Size = New System.Drawing.Size(75, 23)
        Me.btn_parcourir.TabIndex = 2
        Me.btn_parcourir.Text = "Parcourir"
        Me.btn_parcourir.UseVisualStyleBackColor = True
        '
        'ofd_Restaurer
        '
        Me.ofd_Restaurer.FileName = "OpenFileDialog1"
        '
        'lbl_erreur
        '
        Me.lbl_erreur.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lbl_erreur.Location = New System.Drawing.Point(40, 268)
        Me.lbl_erreur.Name = "lbl_erreur"
        Me.lbl_erreur.Size = New System.Drawing.Size(659, 23)
        Me.lbl_erreur.TabIndex = 9
        '
        'tbx_AdresseIp
        '
        Me.tbx_AdresseIp.Location = New System.Drawing.Point(195, 51)
        Me.tbx_AdresseIp.Name = "tbx_AdresseIp"
        Me.tbx_AdresseIp.Size = New System.Drawing.Size(186, 20)
        Me.tbx_AdresseIp.TabIndex = 0
        '
        'cbx_NomBases
        '
        Me.cbx_NomBases.FormattingEnabled = True
        Me.cbx_NomBases.Location = New System.Drawing.Point(195, 105)
        Me.cbx_NomBases.Name = "cbx_NomBases"
        Me.cbx_NomBases.Size = New System.Drawing.Size(186, 21)
        Me.cbx_NomBases.TabIndex = 1
        '
        'btn_Action
        '
        Me.btn_Action.Location = New System.Drawing.Point(291, 213)
        Me.btn_Action.Name = "btn_Action"
        Me.btn_Action.Size = New System.Drawing.Size(174, 23)
        Me.btn_Action.TabIndex = 10
        Me.btn_Action.UseVisualStyleBackColor = True
        '
        'btn_connecter
        '
        Me.btn_connecter.Location = New System.Drawing.Point(430, 51)
        Me.btn_connecter.Name = "btn_connecter"
        Me.btn_connecter.Size = New System.Drawing.Size(101, 23)
        Me.btn_connecter.TabIndex = 11
        Me.btn_connecter.Text = "Se connecter"
        Me.btn_connecter.UseVisualStyleBackColor = True
        '
        'frm_Norrefen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(730, 318)
        Me.Controls.Add(Me.btn_connecter)
        Me.Controls.Add(Me.btn_Action)
        Me.Controls.Add(Me.cbx_NomBases)
        Me.Controls.Add(Me.tbx_AdresseIp)
        Me.Controls.Add(Me.lbl_erreur)
        Me.Controls.Add(Me.btn_parcourir)
        Me.Controls.Add(Me.lbl_Fichier)
        Me.Controls.Add(Me.tbx_Fichier)
        Me.Controls.Add(Me.lbl_nomBase)
        Me.Controls.Add(Me.lbl_AdresseIp)
        Me.Controls.Add(Me.MenuStrip)
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frm_Norrefen"
        Me.Text = "Norrefen Restauration Sauvegarde"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents menuFichiers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_Restaurer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_Sauvegarder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_Quitter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lbl_AdresseIp As System.Windows.Forms.Label
    Friend WithEvents lbl_nomBase As System.Windows.Forms.Label
    Friend WithEvents tbx_Fichier As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Fichier As System.Windows.Forms.Label
    Friend WithEvents btn_parcourir As System.Windows.Forms.Button
    Friend WithEvents ofd_Restaurer As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ofd_Sauvegarder As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lbl_erreur As System.Windows.Forms.Label
    Friend WithEvents tbx_AdresseIp As System.Windows.Forms.TextBox
    Friend WithEvents cbx_NomBases As System.Windows.Forms.ComboBox
    Friend WithEvents btn_Action As System.Windows.Forms.Button
    Friend WithEvents btn_connecter As System.Windows.Forms.Button

End Class
