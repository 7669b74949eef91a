''' <summary>
''' The form's designer method, which Spreadsheet.Designer.vb lacks: it makes the spreadsheet control
''' that shows the tests (SpreadsheetControl1, declared in Spreadsheet.2.vb). The ribbon items that
''' Spreadsheet.Designer.vb declares are used by no code and are not made.
''' </summary>
Partial Class Spreadsheet

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SpreadsheetControl1 = New DevExpress.XtraSpreadsheet.SpreadsheetControl()
        Me.SuspendLayout()
        '
        'SpreadsheetControl1
        '
        Me.SpreadsheetControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpreadsheetControl1.Location = New System.Drawing.Point(0, 0)
        Me.SpreadsheetControl1.Name = "SpreadsheetControl1"
        Me.SpreadsheetControl1.Size = New System.Drawing.Size(1000, 700)
        '
        'Spreadsheet
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.SpreadsheetControl1)
        Me.Name = "Spreadsheet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = My.Resources.Resources.TestResults
        Me.ResumeLayout(False)

    End Sub

End Class
