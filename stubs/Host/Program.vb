' The host example: stands in for Excel and the VSTO runtime, which can't run here. It loads the
' add-in in an AppDomain of its own with zenbeBex.dll.config as its configuration, as VSTO does,
' opens the workbook named on its command line in the Excel stand-in, creates and starts
' ThisAddIn, and shows the ribbon's visible buttons, a sheet picker and the active sheet's cells.
Imports System.Configuration
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

Module Program
    <STAThread>
    Sub Main(args As String())
        Dim here = AppDomain.CurrentDomain.BaseDirectory
        Dim setup As New AppDomainSetup With {.ApplicationBase = here, .ConfigurationFile = IO.Path.Combine(here, "zenbeBex.dll.config")}
        Dim domain = AppDomain.CreateDomain("zenbeBex", Nothing, setup)
        domain.SetData("workbook", If(args.Length > 0, IO.Path.GetFullPath(args(0)), Nothing))
        domain.DoCallBack(AddressOf Run)
    End Sub

    ''' <summary>Runs in the add-in's own AppDomain.</summary>
    Sub Run()
        Dim file = CStr(AppDomain.CurrentDomain.GetData("workbook"))
        Dim app As New Excel.Application()
        If file Is Nothing Then app.Workbooks.Add() Else app.Workbooks.Open(file)
        ' Mono's settings provider reads only the entry assembly's configuration, and the add-in's
        ' domain has no entry assembly: hand the add-in the settings of zenbeBex.dll.config.
        Dim settings = CType(GetType(zenbeBex.ThisAddIn).Assembly.GetType("zenbeBex.My.MySettings").GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
        For Each setting As SettingElement In CType(ConfigurationManager.GetSection("applicationSettings/zenbeBex.My.MySettings"), ClientSettingsSection).Settings
            settings(setting.Name) = System.ComponentModel.TypeDescriptor.GetConverter(settings.Properties(setting.Name).PropertyType).ConvertFromInvariantString(setting.Value.ValueXml.InnerText)
        Next
        Dim addin As New zenbeBex.ThisAddIn(New Microsoft.Office.Tools.Excel.ApplicationFactory(), app)
        addin.OnStartup()
        Application.EnableVisualStyles()
        Application.Run(New HostWindow(app, New zenbeBex.zalmeRo(), file))
    End Sub
End Module

''' <summary>Excel's window, as far as the add-in needs it.</summary>
Class HostWindow
    Inherits Form
    Private ReadOnly app As Excel.Application
    Private ReadOnly sheets As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}
    Private ReadOnly cells As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

    Sub New(app As Excel.Application, ribbon As RibbonBase, file As String)
        Me.app = app
        Dim tab = ribbon.Tabs.First()
        Text = "Excel — " & app.ActiveWorkbook.Name
        Size = New Drawing.Size(900, 600)
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        For Each group In tab.Groups.Where(Function(g) g.Visible)
            Dim box As New GroupBox With {.Text = group.Label, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoSize = True}
            For Each item In group.Items.OfType(Of RibbonButton)().Where(Function(b) b.Visible)
                Dim button As New Button With {.Text = item.Label, .AutoSize = True}
                ' Office drops what a ribbon handler throws.
                AddHandler button.Click, Sub()
                                             Try
                                                 item.PerformClick()
                                             Catch ex As Exception
                                             End Try
                                         End Sub
                buttons.Controls.Add(button)
            Next
            box.Controls.Add(buttons)
            bar.Controls.Add(box)
        Next
        Controls.AddRange({cells, sheets, bar, New Label With {.Text = tab.Label, .Dock = DockStyle.Top, .Font = New Drawing.Font(Font, Drawing.FontStyle.Bold)}})
        AddHandler sheets.SelectionChangeCommitted, Sub() app.ActiveWorkbook.Worksheets(sheets.SelectedItem).Activate()
        Dim refresh As New Timer With {.Interval = 1000, .Enabled = True}
        AddHandler refresh.Tick, Sub() Show_cells()
        Dim book = app.ActiveWorkbook
        AddHandler FormClosed, Sub() If file IsNot Nothing Then book.Close(SaveChanges:=True)
        Show_cells()
    End Sub

    ''' <summary>Keeps the sheet picker and the grid in step with the active sheet.</summary>
    Private Sub Show_cells()
        Dim sheet As Excel.Worksheet = app.ActiveSheet
        Dim names = app.ActiveWorkbook.Worksheets.Cast(Of Excel.Worksheet)().Select(Function(s) s.Name).ToArray()
        If Not names.SequenceEqual(sheets.Items.Cast(Of String)()) Then
            sheets.Items.Clear()
            sheets.Items.AddRange(names)
        End If
        sheets.SelectedItem = sheet.Name
        Dim used = sheet.XL.RangeUsed()
        Dim rows = If(used Is Nothing, 1, used.RangeAddress.LastAddress.RowNumber)
        Dim columns = If(used Is Nothing, 1, used.RangeAddress.LastAddress.ColumnNumber)
        cells.ColumnCount = columns
        cells.RowCount = rows
        For c = 1 To columns
            cells.Columns(c - 1).HeaderText = ClosedXML.Excel.XLHelper.GetColumnLetterFromNumber(c)
            For r = 1 To rows
                cells.Rows(r - 1).HeaderCell.Value = r.ToString()
                cells(c - 1, r - 1).Value = sheet.Cells(r, c).Value
            Next
        Next
    End Sub
End Class
