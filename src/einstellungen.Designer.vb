<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class einstellungen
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
        Me.components = New System.ComponentModel.Container()
        Me.ID = New System.Windows.Forms.TextBox()
        Me.send_mail = New System.Windows.Forms.CheckBox()
        Me.SMTP_Server_text = New System.Windows.Forms.Label()
        Me.SMTP_Server = New System.Windows.Forms.TextBox()
        Me.SMTP_Server_Port_text = New System.Windows.Forms.Label()
        Me.SMTP_Server_Port = New System.Windows.Forms.TextBox()
        Me.SMTP_SSL = New System.Windows.Forms.CheckBox()
        Me.mail_user_text = New System.Windows.Forms.Label()
        Me.mail_user = New System.Windows.Forms.TextBox()
        Me.mail_pwd_text = New System.Windows.Forms.Label()
        Me.mail_pwd = New System.Windows.Forms.TextBox()
        Me.SMTP_from_text = New System.Windows.Forms.Label()
        Me.SMTP_from = New System.Windows.Forms.TextBox()
        Me.SMTP_to_text = New System.Windows.Forms.Label()
        Me.SMTP_to = New System.Windows.Forms.TextBox()
        Me.SMTP_cc_text = New System.Windows.Forms.Label()
        Me.SMTP_cc = New System.Windows.Forms.TextBox()
        Me.Connection_Timeout_text = New System.Windows.Forms.Label()
        Me.Connection_Timeout = New System.Windows.Forms.TextBox()
        Me.Maintenance_text = New System.Windows.Forms.Label()
        Me.backup_new_btn = New System.Windows.Forms.Button()
        Me.Maintenance_datagridview = New System.Windows.Forms.DataGridView()
        Me.col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Server = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Instance = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Database = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_active = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.col_statistic_update = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.col_index_reorganize = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.col_shrink_db = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.save_btn = New System.Windows.Forms.Button()
        Me.Mail_test_btn = New System.Windows.Forms.Button()
        Me.status = New System.Windows.Forms.Label()
        Me.Timer_status_ausblenden = New System.Windows.Forms.Timer(Me.components)
        CType(Me.Maintenance_datagridview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ID
        '
        Me.ID.Location = New System.Drawing.Point(8, 2)
        Me.ID.Name = "ID"
        Me.ID.Size = New System.Drawing.Size(19, 21)
        Me.ID.TabIndex = 30
        Me.ID.Visible = False
        '
        'send_mail
        '
        Me.send_mail.AutoSize = True
        Me.send_mail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.send_mail.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.send_mail.Location = New System.Drawing.Point(14, 14)
        Me.send_mail.Name = "send_mail"
        Me.send_mail.Size = New System.Drawing.Size(99, 17)
        Me.send_mail.TabIndex = 0
        Me.send_mail.Text = "Mail senden"
        Me.send_mail.UseVisualStyleBackColor = True
        '
        'SMTP_Server_text
        '
        Me.SMTP_Server_text.Location = New System.Drawing.Point(14, 44)
        Me.SMTP_Server_text.Name = "SMTP_Server_text"
        Me.SMTP_Server_text.Size = New System.Drawing.Size(330, 18)
        Me.SMTP_Server_text.TabIndex = 31
        Me.SMTP_Server_text.Text = "SMTP Server"
        '
        'SMTP_Server
        '
        Me.SMTP_Server.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_Server.Location = New System.Drawing.Point(14, 62)
        Me.SMTP_Server.Name = "SMTP_Server"
        Me.SMTP_Server.Size = New System.Drawing.Size(330, 23)
        Me.SMTP_Server.TabIndex = 1
        '
        'SMTP_Server_Port_text
        '
        Me.SMTP_Server_Port_text.Location = New System.Drawing.Point(358, 44)
        Me.SMTP_Server_Port_text.Name = "SMTP_Server_Port_text"
        Me.SMTP_Server_Port_text.Size = New System.Drawing.Size(80, 18)
        Me.SMTP_Server_Port_text.TabIndex = 32
        Me.SMTP_Server_Port_text.Text = "Port"
        '
        'SMTP_Server_Port
        '
        Me.SMTP_Server_Port.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_Server_Port.Location = New System.Drawing.Point(358, 62)
        Me.SMTP_Server_Port.Name = "SMTP_Server_Port"
        Me.SMTP_Server_Port.Size = New System.Drawing.Size(80, 23)
        Me.SMTP_Server_Port.TabIndex = 2
        '
        'SMTP_SSL
        '
        Me.SMTP_SSL.AutoSize = True
        Me.SMTP_SSL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SMTP_SSL.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_SSL.Location = New System.Drawing.Point(454, 65)
        Me.SMTP_SSL.Name = "SMTP_SSL"
        Me.SMTP_SSL.Size = New System.Drawing.Size(47, 17)
        Me.SMTP_SSL.TabIndex = 3
        Me.SMTP_SSL.Text = "SSL"
        Me.SMTP_SSL.UseVisualStyleBackColor = True
        '
        'mail_user_text
        '
        Me.mail_user_text.Location = New System.Drawing.Point(14, 94)
        Me.mail_user_text.Name = "mail_user_text"
        Me.mail_user_text.Size = New System.Drawing.Size(330, 18)
        Me.mail_user_text.TabIndex = 33
        Me.mail_user_text.Text = "Benutzername (SMTP Server)"
        '
        'mail_user
        '
        Me.mail_user.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mail_user.Location = New System.Drawing.Point(14, 112)
        Me.mail_user.Name = "mail_user"
        Me.mail_user.Size = New System.Drawing.Size(330, 23)
        Me.mail_user.TabIndex = 4
        '
        'mail_pwd_text
        '
        Me.mail_pwd_text.Location = New System.Drawing.Point(358, 94)
        Me.mail_pwd_text.Name = "mail_pwd_text"
        Me.mail_pwd_text.Size = New System.Drawing.Size(330, 18)
        Me.mail_pwd_text.TabIndex = 34
        Me.mail_pwd_text.Text = "Kennwort (SMTP Server)"
        '
        'mail_pwd
        '
        Me.mail_pwd.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mail_pwd.Location = New System.Drawing.Point(358, 112)
        Me.mail_pwd.Name = "mail_pwd"
        Me.mail_pwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.mail_pwd.Size = New System.Drawing.Size(330, 23)
        Me.mail_pwd.TabIndex = 5
        '
        'SMTP_from_text
        '
        Me.SMTP_from_text.Location = New System.Drawing.Point(14, 144)
        Me.SMTP_from_text.Name = "SMTP_from_text"
        Me.SMTP_from_text.Size = New System.Drawing.Size(330, 18)
        Me.SMTP_from_text.TabIndex = 35
        Me.SMTP_from_text.Text = "Absender"
        '
        'SMTP_from
        '
        Me.SMTP_from.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_from.Location = New System.Drawing.Point(14, 162)
        Me.SMTP_from.Name = "SMTP_from"
        Me.SMTP_from.Size = New System.Drawing.Size(330, 23)
        Me.SMTP_from.TabIndex = 6
        '
        'SMTP_to_text
        '
        Me.SMTP_to_text.Location = New System.Drawing.Point(358, 144)
        Me.SMTP_to_text.Name = "SMTP_to_text"
        Me.SMTP_to_text.Size = New System.Drawing.Size(330, 18)
        Me.SMTP_to_text.TabIndex = 36
        Me.SMTP_to_text.Text = "Empfänger"
        '
        'SMTP_to
        '
        Me.SMTP_to.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_to.Location = New System.Drawing.Point(358, 162)
        Me.SMTP_to.Name = "SMTP_to"
        Me.SMTP_to.Size = New System.Drawing.Size(330, 23)
        Me.SMTP_to.TabIndex = 7
        '
        'SMTP_cc_text
        '
        Me.SMTP_cc_text.Location = New System.Drawing.Point(358, 194)
        Me.SMTP_cc_text.Name = "SMTP_cc_text"
        Me.SMTP_cc_text.Size = New System.Drawing.Size(330, 18)
        Me.SMTP_cc_text.TabIndex = 37
        Me.SMTP_cc_text.Text = "Empfänger CC"
        '
        'SMTP_cc
        '
        Me.SMTP_cc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_cc.Location = New System.Drawing.Point(358, 212)
        Me.SMTP_cc.Name = "SMTP_cc"
        Me.SMTP_cc.Size = New System.Drawing.Size(330, 23)
        Me.SMTP_cc.TabIndex = 8
        '
        'Connection_Timeout_text
        '
        Me.Connection_Timeout_text.Location = New System.Drawing.Point(14, 194)
        Me.Connection_Timeout_text.Name = "Connection_Timeout_text"
        Me.Connection_Timeout_text.Size = New System.Drawing.Size(330, 18)
        Me.Connection_Timeout_text.TabIndex = 38
        Me.Connection_Timeout_text.Text = "Connection Timeout (Sekunden)"
        '
        'Connection_Timeout
        '
        Me.Connection_Timeout.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Connection_Timeout.Location = New System.Drawing.Point(14, 212)
        Me.Connection_Timeout.Name = "Connection_Timeout"
        Me.Connection_Timeout.Size = New System.Drawing.Size(80, 23)
        Me.Connection_Timeout.TabIndex = 9
        '
        'Maintenance_text
        '
        Me.Maintenance_text.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Maintenance_text.Location = New System.Drawing.Point(14, 260)
        Me.Maintenance_text.Name = "Maintenance_text"
        Me.Maintenance_text.Size = New System.Drawing.Size(330, 18)
        Me.Maintenance_text.TabIndex = 39
        Me.Maintenance_text.Text = "Maintenance Einträge"
        Me.Maintenance_text.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'backup_new_btn
        '
        Me.backup_new_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.backup_new_btn.Location = New System.Drawing.Point(568, 252)
        Me.backup_new_btn.Name = "backup_new_btn"
        Me.backup_new_btn.Size = New System.Drawing.Size(120, 26)
        Me.backup_new_btn.TabIndex = 10
        Me.backup_new_btn.Text = "Neuer Eintrag"
        Me.backup_new_btn.UseVisualStyleBackColor = True
        '
        'Maintenance_datagridview
        '
        Me.Maintenance_datagridview.AllowUserToAddRows = False
        Me.Maintenance_datagridview.AllowUserToDeleteRows = False
        Me.Maintenance_datagridview.AutoGenerateColumns = False
        Me.Maintenance_datagridview.BackgroundColor = System.Drawing.Color.White
        Me.Maintenance_datagridview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Maintenance_datagridview.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_ID, Me.col_Server, Me.col_Instance, Me.col_Database, Me.col_active, Me.col_statistic_update, Me.col_index_reorganize, Me.col_shrink_db})
        Me.Maintenance_datagridview.Location = New System.Drawing.Point(14, 284)
        Me.Maintenance_datagridview.MultiSelect = False
        Me.Maintenance_datagridview.Name = "Maintenance_datagridview"
        Me.Maintenance_datagridview.ReadOnly = True
        Me.Maintenance_datagridview.RowHeadersVisible = False
        Me.Maintenance_datagridview.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Maintenance_datagridview.Size = New System.Drawing.Size(674, 200)
        Me.Maintenance_datagridview.TabIndex = 11
        '
        'col_ID
        '
        Me.col_ID.DataPropertyName = "ID"
        Me.col_ID.HeaderText = "ID"
        Me.col_ID.Name = "ID"
        Me.col_ID.ReadOnly = True
        Me.col_ID.Visible = False
        '
        'col_Server
        '
        Me.col_Server.DataPropertyName = "Server"
        Me.col_Server.HeaderText = "Server"
        Me.col_Server.Name = "Server"
        Me.col_Server.ReadOnly = True
        Me.col_Server.Width = 150
        '
        'col_Instance
        '
        Me.col_Instance.DataPropertyName = "Instance"
        Me.col_Instance.HeaderText = "Instanz"
        Me.col_Instance.Name = "Instance"
        Me.col_Instance.ReadOnly = True
        Me.col_Instance.Width = 100
        '
        'col_Database
        '
        Me.col_Database.DataPropertyName = "Database"
        Me.col_Database.HeaderText = "Datenbank"
        Me.col_Database.Name = "Database"
        Me.col_Database.ReadOnly = True
        Me.col_Database.Width = 150
        '
        'col_active
        '
        Me.col_active.DataPropertyName = "active"
        Me.col_active.HeaderText = "aktiv"
        Me.col_active.Name = "active"
        Me.col_active.ReadOnly = True
        Me.col_active.Width = 50
        '
        'col_statistic_update
        '
        Me.col_statistic_update.DataPropertyName = "statistic_update"
        Me.col_statistic_update.HeaderText = "Statistiken"
        Me.col_statistic_update.Name = "statistic_update"
        Me.col_statistic_update.ReadOnly = True
        Me.col_statistic_update.Width = 70
        '
        'col_index_reorganize
        '
        Me.col_index_reorganize.DataPropertyName = "index_reorganize"
        Me.col_index_reorganize.HeaderText = "Indizes"
        Me.col_index_reorganize.Name = "index_reorganize"
        Me.col_index_reorganize.ReadOnly = True
        Me.col_index_reorganize.Width = 70
        '
        'col_shrink_db
        '
        Me.col_shrink_db.DataPropertyName = "shrink_db"
        Me.col_shrink_db.HeaderText = "Verkleinern"
        Me.col_shrink_db.Name = "shrink_db"
        Me.col_shrink_db.ReadOnly = True
        Me.col_shrink_db.Width = 80
        '
        'save_btn
        '
        Me.save_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.save_btn.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.save_btn.Image = My.Resources.Resources.disk_blue
        Me.save_btn.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.save_btn.Location = New System.Drawing.Point(14, 500)
        Me.save_btn.Name = "save_btn"
        Me.save_btn.Padding = New System.Windows.Forms.Padding(12, 0, 12, 0)
        Me.save_btn.Size = New System.Drawing.Size(156, 47)
        Me.save_btn.TabIndex = 12
        Me.save_btn.Text = "Speichern"
        Me.save_btn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.save_btn.UseVisualStyleBackColor = True
        '
        'Mail_test_btn
        '
        Me.Mail_test_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Mail_test_btn.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mail_test_btn.Location = New System.Drawing.Point(180, 500)
        Me.Mail_test_btn.Name = "Mail_test_btn"
        Me.Mail_test_btn.Size = New System.Drawing.Size(110, 47)
        Me.Mail_test_btn.TabIndex = 13
        Me.Mail_test_btn.Text = "Testmail"
        Me.Mail_test_btn.UseVisualStyleBackColor = True
        '
        'status
        '
        Me.status.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.status.ForeColor = System.Drawing.Color.Red
        Me.status.Location = New System.Drawing.Point(300, 500)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(388, 47)
        Me.status.TabIndex = 40
        Me.status.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Timer_status_ausblenden
        '
        '
        'einstellungen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(702, 561)
        Me.Controls.Add(Me.status)
        Me.Controls.Add(Me.Mail_test_btn)
        Me.Controls.Add(Me.save_btn)
        Me.Controls.Add(Me.Maintenance_datagridview)
        Me.Controls.Add(Me.backup_new_btn)
        Me.Controls.Add(Me.Maintenance_text)
        Me.Controls.Add(Me.Connection_Timeout)
        Me.Controls.Add(Me.Connection_Timeout_text)
        Me.Controls.Add(Me.SMTP_cc)
        Me.Controls.Add(Me.SMTP_cc_text)
        Me.Controls.Add(Me.SMTP_to)
        Me.Controls.Add(Me.SMTP_to_text)
        Me.Controls.Add(Me.SMTP_from)
        Me.Controls.Add(Me.SMTP_from_text)
        Me.Controls.Add(Me.mail_pwd)
        Me.Controls.Add(Me.mail_pwd_text)
        Me.Controls.Add(Me.mail_user)
        Me.Controls.Add(Me.mail_user_text)
        Me.Controls.Add(Me.SMTP_SSL)
        Me.Controls.Add(Me.SMTP_Server_Port)
        Me.Controls.Add(Me.SMTP_Server_Port_text)
        Me.Controls.Add(Me.SMTP_Server)
        Me.Controls.Add(Me.SMTP_Server_text)
        Me.Controls.Add(Me.send_mail)
        Me.Controls.Add(Me.ID)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "einstellungen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Einstellungen"
        CType(Me.Maintenance_datagridview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ID As Windows.Forms.TextBox
    Friend WithEvents send_mail As Windows.Forms.CheckBox
    Friend WithEvents SMTP_Server_text As Windows.Forms.Label
    Friend WithEvents SMTP_Server As Windows.Forms.TextBox
    Friend WithEvents SMTP_Server_Port_text As Windows.Forms.Label
    Friend WithEvents SMTP_Server_Port As Windows.Forms.TextBox
    Friend WithEvents SMTP_SSL As Windows.Forms.CheckBox
    Friend WithEvents mail_user_text As Windows.Forms.Label
    Friend WithEvents mail_user As Windows.Forms.TextBox
    Friend WithEvents mail_pwd_text As Windows.Forms.Label
    Friend WithEvents mail_pwd As Windows.Forms.TextBox
    Friend WithEvents SMTP_from_text As Windows.Forms.Label
    Friend WithEvents SMTP_from As Windows.Forms.TextBox
    Friend WithEvents SMTP_to_text As Windows.Forms.Label
    Friend WithEvents SMTP_to As Windows.Forms.TextBox
    Friend WithEvents SMTP_cc_text As Windows.Forms.Label
    Friend WithEvents SMTP_cc As Windows.Forms.TextBox
    Friend WithEvents Connection_Timeout_text As Windows.Forms.Label
    Friend WithEvents Connection_Timeout As Windows.Forms.TextBox
    Friend WithEvents Maintenance_text As Windows.Forms.Label
    Friend WithEvents backup_new_btn As Windows.Forms.Button
    Friend WithEvents Maintenance_datagridview As Windows.Forms.DataGridView
    Friend WithEvents col_ID As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Server As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Instance As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Database As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_active As Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents col_statistic_update As Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents col_index_reorganize As Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents col_shrink_db As Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents save_btn As Windows.Forms.Button
    Friend WithEvents Mail_test_btn As Windows.Forms.Button
    Friend WithEvents status As Windows.Forms.Label
    Friend WithEvents Timer_status_ausblenden As Windows.Forms.Timer
End Class
