' Reads and changes the local machine's printers through late-bound WMI queries on root\cimv2: it
' returns the default printer's name, makes a named printer the default, and lists all printer
' names in a one-column DataTable. Each WMI method opens its own connection, so the calls can be
' made in any order. It also estimates the height a wrapped text needs.
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Drawing


Public Class Class_h_print
    Public Shared Function printer_get_default() As String
        ' Stays empty when no printer is flagged default; if several match, the last one iterated
        ' wins.
        printer_get_default = ""

        Dim strComputer As String = "."

        ' The "." host addresses the local computer; impersonate makes WMI act with the caller's
        ' identity.
        Dim Objwmi = GetObject("winmgmts:" + "{impersonationLevel=impersonate}!\\" + strComputer + "\root\cimv2")
        Dim objPrinters As Object = Objwmi.ExecQuery("Select * from Win32_Printer where default = true")
        For Each objPrinter As Object In objPrinters
            printer_get_default = objPrinter.name
        Next
    End Function

    Public Shared Sub printer_set_default(xdruckername As String)
        Try
            Dim strComputer As String = "."
            ' Nothing becomes empty, and backslashes and quotes are escaped for the WQL string
            ' literal, so \\srv\lp becomes \\\\srv\\lp.
            Dim xname As String = If(xdruckername, "").Replace("\", "\\").Replace("'", "\'")

            Dim Objwmi = GetObject("winmgmts:" + "{impersonationLevel=impersonate}!\\" + strComputer + "\root\cimv2")
            Dim objPrinters As Object = Objwmi.ExecQuery("Select * from Win32_Printer where name = '" & xname & "'")
            For Each objPrinter As Object In objPrinters
                objPrinter.SetDefaultPrinter()
            Next
        Catch ex As Exception
            ' Failures are stored in error_description instead of being thrown; no match simply
            ' leaves the default unchanged.
            error_description = Err.Description
        End Try
    End Sub

    Public Shared Function printer_list() As DataTable
        printer_list = Nothing

        Dim dt As New DataTable
        dt.TableName = "Drucker"

        Dim clm As DataColumn

        clm = New DataColumn()
        clm.ColumnName = "Drucker"
        clm.DataType = System.Type.GetType("System.String")
        clm.AllowDBNull = True
        clm.MaxLength = 250
        dt.Columns.Add(clm)

        Dim dr As DataRow
        Dim strComputer As String = "."

        Try
            Dim Objwmi = GetObject("winmgmts:" + "{impersonationLevel=impersonate}!\\" + strComputer + "\root\cimv2")
            Dim objPrinters As Object = Objwmi.ExecQuery("Select * from Win32_Printer")
            ' With no printers the function returns Nothing rather than an empty table, so callers
            ' must test for Nothing.
            If objPrinters.count > 0 Then
                For Each objPrinter As Object In objPrinters
                    dr = dt.NewRow
                    ' "drucker" still finds the "Drucker" column because DataTable column lookup
                    ' falls back to a case-insensitive match.
                    dr.Item("drucker") = objPrinter.name
                    dt.Rows.Add(dr)
                Next

                printer_list = dt

            End If
        Catch ex As Exception
            printer_list = Nothing
        End Try
    End Function

    Public Shared Function textbox_height(S As SizeF, B As Double) As Double
        textbox_height = S.Height
        ' Wider text is treated as wrapping into Width/B lines, unrounded: width 300, B 100,
        ' height 12 gives 36.
        If S.Width > B Then
            textbox_height = S.Width / B * S.Height
        End If

    End Function


End Class
