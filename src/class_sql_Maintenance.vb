''' <summary>
''' Drives the maintenance form f: two labels show progress and errors, and Button1 switches between
''' starting and cancelling a run by enabling Timer_Maintenance_start. start reads and resets shared
''' state (v_db_name, v_db_zugriff_fehler, vMaintenance_start_time_akt). dt_Maintenance_create loads
''' the active Maintenance rows into the shared dt_Maintenance and adds the result columns that a
''' run fills. It reports through status_fehler_show and returns True only when the table is ready.
''' </summary>
Public Class Class_sql_Maintenance
    ' One tooltip for Button1 across all calls of start, so its text follows the button.
    Private Shared toolTip1 As New ToolTip()

    Public Sub status_ausblenden(xsekunden As Integer)
        ' Timer intervals are in milliseconds, so 1 second becomes 1000; a value below 1 makes the
        ' WinForms Timer throw.
        f.Timer_status_ausblenden.Interval = xsekunden * 1000
        f.Timer_status_ausblenden.Enabled = True
    End Sub

    Public Sub status_show(xtext As String, xerror As Boolean)
        ' Errors show in red and normal messages in navy.
        If xerror Then
            f.Status.ForeColor = Drawing.Color.Red
        Else
            f.Status.ForeColor = Drawing.Color.Navy
        End If
        f.Status.Text = xtext
        ' DoEvents repaints the label at once, even while the UI thread is busy in a long loop.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A separate label for errors, so an error message is not overwritten by later progress text.
    ''' </summary>
    Public Sub status_fehler_show(xtext As String, xerror As Boolean)
        If xerror Then
            f.Status_fehler.ForeColor = Drawing.Color.Red
        Else
            f.Status_fehler.ForeColor = Drawing.Color.Navy
        End If
        f.Status_fehler.Text = xtext
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Works as a toggle: an enabled Timer_Maintenance_start means a run is pending, so this call
    ''' cancels it; otherwise it starts one.
    ''' </summary>
    Public Sub start()
        ' The cancel timer is stopped first in both branches, so a stale countdown cannot fire.
        f.Timer_Abbruch.Enabled = False
        If f.Timer_Maintenance_start.Enabled Then
            status_show("", False)
            f.Timer_Maintenance_start.Enabled = False
            ' Resets the run's elapsed-time counter so the next start begins from zero.
            vMaintenance_start_time_akt = 0
            f.Button1.Text = "SQL Maintenance"
            f.Button1.Padding = New Padding(15, 0, 15, 0)
            toolTip1.SetToolTip(f.Button1, "Maintenance starten")
            f.Button1.Image = My.Resources.ResourceManager.GetObject("data_preferences")
            ' Or evaluates both sides. With no database name or an access error, Button1 stays
            ' disabled and Timer_Abbruch is armed for 5 seconds.
            If v_db_name = "" Or v_db_zugriff_fehler Then
                f.einstellungen_btn.Enabled = True
                f.Button1.Enabled = False
                f.Timer_Abbruch.Interval = 5000
                f.Timer_Abbruch.Enabled = True
            Else
                status_show("Maintenance wurde abgebrochen", False)
                ' The cancel message disappears after 1 second through Timer_status_ausblenden.
                status_ausblenden(1)
                f.einstellungen_btn.Enabled = True
            End If
        Else
            ' Settings stay locked while a run is pending and are enabled again in both cancel
            ' paths.
            f.einstellungen_btn.Enabled = False
            f.Timer_Maintenance_start.Enabled = True
            f.Button1.Text = "Abbrechen"
            f.Button1.Image = My.Resources.ResourceManager.GetObject("forbidden")
            f.Button1.Padding = New Padding(30, 0, 30, 0)
            toolTip1.SetToolTip(f.Button1, "Abbrechen")
        End If
    End Sub

    Public Function dt_Maintenance_create() As Boolean
        dt_Maintenance_create = False
        Try
            ' Cleared first so the check below sees only errors that this query reported in the
            ' field.
            Class_h.error_description = ""
            ' Only active rows are loaded, sorted by server, instance and database, which sets the
            ' processing order.
            allgemein.dt_Maintenance = class_h_db.db_to_dt("select * from Maintenance where active=true order by server, instance, database", True, "")
            If Class_h.error_description <> "" Then
                status_fehler_show("Beim Zugriff auf die Tabelle 'maintenance' ist ein Fehler aufgetreten (" & Class_h.error_description & ").", True)
                Exit Function
            End If
            ' An empty result counts as a failure even though dt_Maintenance has been assigned.
            If dt_Maintenance.Rows.Count = 0 Then
                status_fehler_show("In den Einstellungen sind keine (aktiven) Einträge definiert.", True)
                Exit Function
            End If
            ' Result columns are added after loading. If the query already returned a column with
            ' one of these names, Add throws and the catch below reports it.
            Dim clm As DataColumn
            clm = New DataColumn
            clm.ColumnName = "Error"
            clm.DataType = System.Type.GetType("System.Boolean")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "Name"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "Message"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "Gestartet"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "Dauer"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "datei"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "size"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "version"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "shrink_db_Dauer"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "statistic_update_Dauer"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "statistic_update_anz"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "index_reorganize_Dauer"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "index_reorganize_anz"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "Productname"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "Log_size"
            ' Log_size is the only numeric column and Error the only Boolean; all other result
            ' columns hold text.
            clm.DataType = System.Type.GetType("System.Double")
            allgemein.dt_Maintenance.Columns.Add(clm)
            clm = New DataColumn
            clm.ColumnName = "RecoveryModel"
            clm.DataType = System.Type.GetType("System.String")
            allgemein.dt_Maintenance.Columns.Add(clm)
            ' True only after all 16 columns exist, so callers can fill rows without checking the
            ' schema.
            dt_Maintenance_create = True
        Catch ex As Exception
            ' Reports the exception through Err.Description in the error label; the function stays
            ' False.
            status_fehler_show("Beim Zugriff auf die Tabelle 'Maintenance' ist ein Fehler aufgetreten (" & Err.Description & ").", True)
        End Try
    End Function
End Class
