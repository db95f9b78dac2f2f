''' <summary>
''' Window that shows a report: the forms give MyCrystalReportViewer1 its ReportSource and call
''' Show.
''' </summary>
Public Class VerInformes
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Docked to fill the form, so the viewer follows the window's size; the forms set its
    ''' ReportSource.
    ''' </summary>
    Friend WithEvents MyCrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MyCrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.SuspendLayout()
        '
        'MyCrystalReportViewer1
        '
        Me.MyCrystalReportViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyCrystalReportViewer1.Location = New System.Drawing.Point(0, 0)
        Me.MyCrystalReportViewer1.Name = "MyCrystalReportViewer1"
        Me.MyCrystalReportViewer1.Size = New System.Drawing.Size(792, 566)
        Me.MyCrystalReportViewer1.TabIndex = 0
        '
        'VerInformes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.MyCrystalReportViewer1)
        Me.Name = "VerInformes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Informes"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
