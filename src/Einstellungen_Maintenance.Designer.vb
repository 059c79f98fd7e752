<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Einstellungen_Maintenance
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Einstellungen_Maintenance))
        Me.status = New System.Windows.Forms.Label()
        Me.Server = New System.Windows.Forms.TextBox()
        Me.Server_text = New System.Windows.Forms.Label()
        Me.Database = New System.Windows.Forms.TextBox()
        Me.Database_groupbox = New System.Windows.Forms.GroupBox()
        Me.Database_Determine = New System.Windows.Forms.Button()
        Me.Database_rb = New System.Windows.Forms.RadioButton()
        Me.Database_all_rb = New System.Windows.Forms.RadioButton()
        Me.Anmeldung_groupbox = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SQL_pwd = New System.Windows.Forms.TextBox()
        Me.Anmeldung_user_rb = New System.Windows.Forms.RadioButton()
        Me.SQL_User = New System.Windows.Forms.TextBox()
        Me.Anmeldung_windows_rb = New System.Windows.Forms.RadioButton()
        Me.statistic_update = New System.Windows.Forms.CheckBox()
        Me.Instance = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ID = New System.Windows.Forms.TextBox()
        Me.Timer_status_ausblenden = New System.Windows.Forms.Timer(Me.components)
        Me.active = New System.Windows.Forms.CheckBox()
        Me.index_reorganize = New System.Windows.Forms.CheckBox()
        Me.shrink_db = New System.Windows.Forms.CheckBox()
        Me.delete_btn = New System.Windows.Forms.Button()
        Me.save_btn = New System.Windows.Forms.Button()
        Me.Database_groupbox.SuspendLayout()
        Me.Anmeldung_groupbox.SuspendLayout()
        Me.SuspendLayout()
        '
        'status
        '
        Me.status.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.status.ForeColor = System.Drawing.Color.Red
        Me.status.Location = New System.Drawing.Point(230, 405)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(485, 46)
        Me.status.TabIndex = 18
        Me.status.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Server
        '
        Me.Server.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Server.Location = New System.Drawing.Point(14, 76)
        Me.Server.Name = "Server"
        Me.Server.Size = New System.Drawing.Size(154, 23)
        Me.Server.TabIndex = 1
        '
        'Server_text
        '
        Me.Server_text.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Server_text.Location = New System.Drawing.Point(14, 55)
        Me.Server_text.Name = "Server_text"
        Me.Server_text.Size = New System.Drawing.Size(160, 18)
        Me.Server_text.TabIndex = 20
        Me.Server_text.Text = "SQL Server"
        '
        'Database
        '
        Me.Database.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Database.Location = New System.Drawing.Point(44, 85)
        Me.Database.Name = "Database"
        Me.Database.Size = New System.Drawing.Size(209, 23)
        Me.Database.TabIndex = 6
        '
        'Database_groupbox
        '
        Me.Database_groupbox.Controls.Add(Me.Database_Determine)
        Me.Database_groupbox.Controls.Add(Me.Database_rb)
        Me.Database_groupbox.Controls.Add(Me.Database)
        Me.Database_groupbox.Controls.Add(Me.Database_all_rb)
        Me.Database_groupbox.Location = New System.Drawing.Point(14, 115)
        Me.Database_groupbox.Name = "Database_groupbox"
        Me.Database_groupbox.Size = New System.Drawing.Size(334, 125)
        Me.Database_groupbox.TabIndex = 3
        Me.Database_groupbox.TabStop = False
        Me.Database_groupbox.Text = "Datenbank"
        '
        'Database_Determine
        '
        Me.Database_Determine.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Database_Determine.Image = My.Resources.Resources.document_view
        Me.Database_Determine.Location = New System.Drawing.Point(266, 83)
        Me.Database_Determine.Name = "Database_Determine"
        Me.Database_Determine.Size = New System.Drawing.Size(34, 24)
        Me.Database_Determine.TabIndex = 7
        Me.Database_Determine.UseVisualStyleBackColor = True
        '
        'Database_rb
        '
        Me.Database_rb.AutoSize = True
        Me.Database_rb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Database_rb.Location = New System.Drawing.Point(22, 62)
        Me.Database_rb.Name = "Database_rb"
        Me.Database_rb.Size = New System.Drawing.Size(138, 17)
        Me.Database_rb.TabIndex = 5
        Me.Database_rb.Text = "einzelne Datenbank"
        Me.Database_rb.UseVisualStyleBackColor = True
        '
        'Database_all_rb
        '
        Me.Database_all_rb.AutoSize = True
        Me.Database_all_rb.Checked = True
        Me.Database_all_rb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Database_all_rb.Location = New System.Drawing.Point(22, 27)
        Me.Database_all_rb.Name = "Database_all_rb"
        Me.Database_all_rb.Size = New System.Drawing.Size(125, 17)
        Me.Database_all_rb.TabIndex = 4
        Me.Database_all_rb.TabStop = True
        Me.Database_all_rb.Text = "alle Datenbanken"
        Me.Database_all_rb.UseVisualStyleBackColor = True
        '
        'Anmeldung_groupbox
        '
        Me.Anmeldung_groupbox.Controls.Add(Me.Label3)
        Me.Anmeldung_groupbox.Controls.Add(Me.SQL_pwd)
        Me.Anmeldung_groupbox.Controls.Add(Me.Anmeldung_user_rb)
        Me.Anmeldung_groupbox.Controls.Add(Me.SQL_User)
        Me.Anmeldung_groupbox.Controls.Add(Me.Anmeldung_windows_rb)
        Me.Anmeldung_groupbox.Location = New System.Drawing.Point(373, 69)
        Me.Anmeldung_groupbox.Name = "Anmeldung_groupbox"
        Me.Anmeldung_groupbox.Size = New System.Drawing.Size(342, 171)
        Me.Anmeldung_groupbox.TabIndex = 8
        Me.Anmeldung_groupbox.TabStop = False
        Me.Anmeldung_groupbox.Text = "Anmeldung"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(41, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(146, 17)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Kennwort (SQL-Server)"
        '
        'SQL_pwd
        '
        Me.SQL_pwd.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SQL_pwd.Location = New System.Drawing.Point(44, 131)
        Me.SQL_pwd.Name = "SQL_pwd"
        Me.SQL_pwd.Size = New System.Drawing.Size(279, 23)
        Me.SQL_pwd.TabIndex = 12
        '
        'Anmeldung_user_rb
        '
        Me.Anmeldung_user_rb.AutoSize = True
        Me.Anmeldung_user_rb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Anmeldung_user_rb.Location = New System.Drawing.Point(22, 62)
        Me.Anmeldung_user_rb.Name = "Anmeldung_user_rb"
        Me.Anmeldung_user_rb.Size = New System.Drawing.Size(189, 17)
        Me.Anmeldung_user_rb.TabIndex = 10
        Me.Anmeldung_user_rb.Text = "Benutzername (SQL-Server)"
        Me.Anmeldung_user_rb.UseVisualStyleBackColor = True
        '
        'SQL_User
        '
        Me.SQL_User.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SQL_User.Location = New System.Drawing.Point(44, 85)
        Me.SQL_User.Name = "SQL_User"
        Me.SQL_User.Size = New System.Drawing.Size(279, 23)
        Me.SQL_User.TabIndex = 11
        '
        'Anmeldung_windows_rb
        '
        Me.Anmeldung_windows_rb.AutoSize = True
        Me.Anmeldung_windows_rb.Checked = True
        Me.Anmeldung_windows_rb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Anmeldung_windows_rb.Location = New System.Drawing.Point(22, 27)
        Me.Anmeldung_windows_rb.Name = "Anmeldung_windows_rb"
        Me.Anmeldung_windows_rb.Size = New System.Drawing.Size(175, 17)
        Me.Anmeldung_windows_rb.TabIndex = 9
        Me.Anmeldung_windows_rb.TabStop = True
        Me.Anmeldung_windows_rb.Text = "Windows Authentifizierung"
        Me.Anmeldung_windows_rb.UseVisualStyleBackColor = True
        '
        'statistic_update
        '
        Me.statistic_update.AutoSize = True
        Me.statistic_update.Checked = True
        Me.statistic_update.CheckState = System.Windows.Forms.CheckState.Checked
        Me.statistic_update.Cursor = System.Windows.Forms.Cursors.Hand
        Me.statistic_update.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.statistic_update.Location = New System.Drawing.Point(14, 291)
        Me.statistic_update.Name = "statistic_update"
        Me.statistic_update.Size = New System.Drawing.Size(153, 17)
        Me.statistic_update.TabIndex = 14
        Me.statistic_update.Text = "Statistiken updaten"
        Me.statistic_update.UseVisualStyleBackColor = True
        '
        'Instance
        '
        Me.Instance.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Instance.Location = New System.Drawing.Point(194, 76)
        Me.Instance.Name = "Instance"
        Me.Instance.Size = New System.Drawing.Size(154, 23)
        Me.Instance.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(194, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(154, 18)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Instanz (optional)"
        '
        'ID
        '
        Me.ID.Location = New System.Drawing.Point(8, 2)
        Me.ID.Name = "ID"
        Me.ID.Size = New System.Drawing.Size(19, 21)
        Me.ID.TabIndex = 34
        Me.ID.Visible = False
        '
        'Timer_status_ausblenden
        '
        '
        'active
        '
        Me.active.AutoSize = True
        Me.active.Cursor = System.Windows.Forms.Cursors.Hand
        Me.active.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.active.Location = New System.Drawing.Point(14, 12)
        Me.active.Name = "active"
        Me.active.Size = New System.Drawing.Size(59, 17)
        Me.active.TabIndex = 0
        Me.active.Text = "aktiv"
        Me.active.UseVisualStyleBackColor = True
        '
        'index_reorganize
        '
        Me.index_reorganize.AutoSize = True
        Me.index_reorganize.Checked = True
        Me.index_reorganize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.index_reorganize.Cursor = System.Windows.Forms.Cursors.Hand
        Me.index_reorganize.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.index_reorganize.Location = New System.Drawing.Point(14, 257)
        Me.index_reorganize.Name = "index_reorganize"
        Me.index_reorganize.Size = New System.Drawing.Size(175, 17)
        Me.index_reorganize.TabIndex = 13
        Me.index_reorganize.Text = "Indizes reorganisieren"
        Me.index_reorganize.UseVisualStyleBackColor = True
        '
        'shrink_db
        '
        Me.shrink_db.AutoSize = True
        Me.shrink_db.Checked = True
        Me.shrink_db.CheckState = System.Windows.Forms.CheckState.Checked
        Me.shrink_db.Cursor = System.Windows.Forms.Cursors.Hand
        Me.shrink_db.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.shrink_db.Location = New System.Drawing.Point(13, 326)
        Me.shrink_db.Name = "shrink_db"
        Me.shrink_db.Size = New System.Drawing.Size(176, 17)
        Me.shrink_db.TabIndex = 15
        Me.shrink_db.Text = "Datenbank verkleinern"
        Me.shrink_db.UseVisualStyleBackColor = True
        '
        'delete_btn
        '
        Me.delete_btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.delete_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.delete_btn.Image = My.Resources.Resources.delete2
        Me.delete_btn.Location = New System.Drawing.Point(174, 405)
        Me.delete_btn.Name = "delete_btn"
        Me.delete_btn.Size = New System.Drawing.Size(50, 48)
        Me.delete_btn.TabIndex = 17
        Me.delete_btn.TabStop = False
        Me.delete_btn.UseVisualStyleBackColor = True
        '
        'save_btn
        '
        Me.save_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.save_btn.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.save_btn.Image = My.Resources.Resources.disk_blue
        Me.save_btn.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.save_btn.Location = New System.Drawing.Point(12, 405)
        Me.save_btn.Name = "save_btn"
        Me.save_btn.Padding = New System.Windows.Forms.Padding(12, 0, 12, 0)
        Me.save_btn.Size = New System.Drawing.Size(156, 47)
        Me.save_btn.TabIndex = 16
        Me.save_btn.Text = "Speichern"
        Me.save_btn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.save_btn.UseVisualStyleBackColor = True
        '
        'Einstellungen_Maintenance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(736, 465)
        Me.Controls.Add(Me.shrink_db)
        Me.Controls.Add(Me.index_reorganize)
        Me.Controls.Add(Me.active)
        Me.Controls.Add(Me.ID)
        Me.Controls.Add(Me.Instance)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.delete_btn)
        Me.Controls.Add(Me.statistic_update)
        Me.Controls.Add(Me.Anmeldung_groupbox)
        Me.Controls.Add(Me.Database_groupbox)
        Me.Controls.Add(Me.Server)
        Me.Controls.Add(Me.Server_text)
        Me.Controls.Add(Me.status)
        Me.Controls.Add(Me.save_btn)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Einstellungen_Maintenance"
        Me.ShowInTaskbar = False
        Me.Text = "Einstellungen_backup"
        Me.TopMost = True
        Me.Database_groupbox.ResumeLayout(False)
        Me.Database_groupbox.PerformLayout()
        Me.Anmeldung_groupbox.ResumeLayout(False)
        Me.Anmeldung_groupbox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents status As Windows.Forms.Label
    Friend WithEvents save_btn As Windows.Forms.Button
    Friend WithEvents Server As Windows.Forms.TextBox
    Friend WithEvents Server_text As Windows.Forms.Label
    Friend WithEvents Database As Windows.Forms.TextBox
    Friend WithEvents Database_groupbox As Windows.Forms.GroupBox
    Friend WithEvents Database_rb As Windows.Forms.RadioButton
    Friend WithEvents Database_all_rb As Windows.Forms.RadioButton
    Friend WithEvents Anmeldung_groupbox As Windows.Forms.GroupBox
    Friend WithEvents Anmeldung_user_rb As Windows.Forms.RadioButton
    Friend WithEvents SQL_User As Windows.Forms.TextBox
    Friend WithEvents Anmeldung_windows_rb As Windows.Forms.RadioButton
    Friend WithEvents SQL_pwd As Windows.Forms.TextBox
    Friend WithEvents statistic_update As Windows.Forms.CheckBox
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents delete_btn As Windows.Forms.Button
    Friend WithEvents Instance As Windows.Forms.TextBox
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents ID As Windows.Forms.TextBox
    Friend WithEvents Timer_status_ausblenden As Windows.Forms.Timer
    Friend WithEvents active As Windows.Forms.CheckBox
    Friend WithEvents Database_Determine As Windows.Forms.Button
    Friend WithEvents index_reorganize As Windows.Forms.CheckBox
    Friend WithEvents shrink_db As Windows.Forms.CheckBox
End Class
