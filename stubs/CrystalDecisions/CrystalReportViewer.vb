' Plain stand-in for the Crystal Reports viewer (CrystalDecisions.Windows.Forms), which is not
' available here. It shows the rows of the report's DataSet, one grid per table.

Namespace CrystalDecisions.Windows.Forms

    ''' <summary>
    ''' Shows the tables of the DataSet of the ReportDocument in ReportSource, each table on its
    ''' own tab in a read-only grid. DisplayGroupTree is kept; there is no group tree to show.
    ''' </summary>
    Public Class CrystalReportViewer
        Inherits System.Windows.Forms.UserControl

        Private mReportSource As Object
        Private mDisplayGroupTree As Boolean = True
        Private WithEvents Tablas As New TabControl

        Public Sub New()
            Tablas.Dock = DockStyle.Fill
            Controls.Add(Tablas)
        End Sub

        Public Property DisplayGroupTree() As Boolean
            Get
                Return mDisplayGroupTree
            End Get
            Set(ByVal value As Boolean)
                mDisplayGroupTree = value
            End Set
        End Property

        Public Property ReportSource() As Object
            Get
                Return mReportSource
            End Get
            Set(ByVal value As Object)
                mReportSource = value
                Mostrar()
            End Set
        End Property

        Private Sub Mostrar()
            Tablas.TabPages.Clear()
            Dim informe As CrystalDecisions.CrystalReports.Engine.ReportDocument = TryCast(mReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument)
            If informe Is Nothing OrElse informe.DataSource Is Nothing Then Exit Sub
            For Each tabla As DataTable In informe.DataSource.Tables
                Dim grilla As New DataGridView
                grilla.Dock = DockStyle.Fill
                grilla.ReadOnly = True
                grilla.AllowUserToAddRows = False
                grilla.AllowUserToDeleteRows = False
                grilla.DataSource = tabla
                Dim pagina As New TabPage(tabla.TableName & " (" & tabla.Rows.Count & ")")
                pagina.Controls.Add(grilla)
                Tablas.TabPages.Add(pagina)
            Next
        End Sub

    End Class

End Namespace
