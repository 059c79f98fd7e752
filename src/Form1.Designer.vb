<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.Status = New System.Windows.Forms.Label()
        Me.Status_fehler = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.einstellungen_btn = New System.Windows.Forms.Button()
        Me.Label_version = New System.Windows.Forms.Label()
        Me.Timer_Maintenance_start = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Abbruch = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_status_ausblenden = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Status
        '
        Me.Status.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Status.ForeColor = System.Drawing.Color.Navy
        Me.Status.Location = New System.Drawing.Point(12, 12)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(456, 20)
        Me.Status.TabIndex = 0
        Me.Status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Status_fehler
        '
        Me.Status_fehler.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Status_fehler.ForeColor = System.Drawing.Color.Red
        Me.Status_fehler.Location = New System.Drawing.Point(12, 36)
        Me.Status_fehler.Name = "Status_fehler"
        Me.Status_fehler.Size = New System.Drawing.Size(456, 44)
        Me.Status_fehler.TabIndex = 1
        Me.Status_fehler.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button1
        '
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = My.Resources.Resources.forbidden
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.Location = New System.Drawing.Point(125, 90)
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(30, 0, 30, 0)
        Me.Button1.Size = New System.Drawing.Size(230, 56)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Abbrechen"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.UseVisualStyleBackColor = True
        '
        'einstellungen_btn
        '
        Me.einstellungen_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.einstellungen_btn.Enabled = False
        Me.einstellungen_btn.Image = My.Resources.Resources.data_preferences
        Me.einstellungen_btn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.einstellungen_btn.Location = New System.Drawing.Point(338, 170)
        Me.einstellungen_btn.Name = "einstellungen_btn"
        Me.einstellungen_btn.Size = New System.Drawing.Size(130, 28)
        Me.einstellungen_btn.TabIndex = 3
        Me.einstellungen_btn.Text = "Einstellungen"
        Me.einstellungen_btn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.einstellungen_btn.UseVisualStyleBackColor = True
        '
        'Label_version
        '
        Me.Label_version.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_version.ForeColor = System.Drawing.Color.Gray
        Me.Label_version.Location = New System.Drawing.Point(12, 184)
        Me.Label_version.Name = "Label_version"
        Me.Label_version.Size = New System.Drawing.Size(80, 14)
        Me.Label_version.TabIndex = 4
        Me.Label_version.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Timer_Maintenance_start
        '
        Me.Timer_Maintenance_start.Enabled = True
        Me.Timer_Maintenance_start.Interval = 1000
        '
        'Timer_Abbruch
        '
        '
        'Timer_status_ausblenden
        '
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 210)
        Me.Controls.Add(Me.Label_version)
        Me.Controls.Add(Me.einstellungen_btn)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Status_fehler)
        Me.Controls.Add(Me.Status)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SQL Maintenance"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Status As Windows.Forms.Label
    Friend WithEvents Status_fehler As Windows.Forms.Label
    Friend WithEvents Button1 As Windows.Forms.Button
    Friend WithEvents einstellungen_btn As Windows.Forms.Button
    Friend WithEvents Label_version As Windows.Forms.Label
    Friend WithEvents Timer_Maintenance_start As Windows.Forms.Timer
    Friend WithEvents Timer_Abbruch As Windows.Forms.Timer
    Friend WithEvents Timer_status_ausblenden As Windows.Forms.Timer
End Class
