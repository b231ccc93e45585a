' Stand-in for the host's report window soldaro.services.Reporting.frmReport. The report renderer
' can't be had and is not rebuilt: the window shows the report's name and its parameters, and its
' Print button raises Click.
Imports System.Windows.Forms

Namespace soldaro.services.Reporting
    Public Class frmReport
        Inherits Form

        Public WithEvents btnPrint As New Button With {.Name = "btnPrint", .Text = "Печать", .Dock = DockStyle.Top}
        Private ReadOnly lblReport As New Label With {.Name = "lblReport", .Dock = DockStyle.Top}
        Private ReadOnly lstParams As New ListBox With {.Name = "lstParams", .Dock = DockStyle.Fill}

        Public Property CanExport As Boolean = True

        Public Class ReportSettings
            Public Class ReportParams
                Public ReadOnly Property Name As String
                Public ReadOnly Property Value As Object
                Public Sub New(name As String, value As Object)
                    Me.Name = name
                    Me.Value = value
                End Sub
            End Class
        End Class

        Public Sub New()
            Text = "Отчёт"
            Controls.AddRange({lstParams, lblReport, btnPrint})
        End Sub

        Public Sub LoadReport(path As String, session As Session, params As Collection)
            lblReport.Text = IO.Path.GetFileName(path.Replace("\", "/"))
            Text = "Отчёт " & lblReport.Text
            lstParams.Items.Clear()
            For Each p As ReportSettings.ReportParams In params
                lstParams.Items.Add(p.Name & " = " & CStr(p.Value))
            Next
        End Sub
    End Class
End Namespace
