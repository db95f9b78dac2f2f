' Plain stand-in for the Crystal Reports engine (CrystalDecisions.CrystalReports.Engine), which is
' not available here. A report keeps the DataSet it is given; there is no layout and no printer.

Namespace CrystalDecisions.CrystalReports.Engine

    ''' <summary>
    ''' A report: it keeps the DataSet given to SetDataSource, which the viewer shows.
    ''' </summary>
    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Private mDataSource As DataSet
        Private mPrintOptions As New PrintOptions

        Public Sub SetDataSource(ByVal dataSet As DataSet)
            mDataSource = dataSet
        End Sub

        ''' <summary>
        ''' The DataSet last given to SetDataSource (Nothing before).
        ''' </summary>
        Public ReadOnly Property DataSource() As DataSet
            Get
                Return mDataSource
            End Get
        End Property

        Public ReadOnly Property PrintOptions() As PrintOptions
            Get
                Return mPrintOptions
            End Get
        End Property

        ''' <summary>
        ''' There is no printer here: the report is not printed.
        ''' </summary>
        Public Sub PrintToPrinter(ByVal nCopies As Integer, ByVal collated As Boolean, ByVal startPageN As Integer, ByVal endPageN As Integer)
        End Sub

    End Class

    ''' <summary>
    ''' Base of the report classes of the Reportes library.
    ''' </summary>
    Public Class ReportClass
        Inherits ReportDocument
    End Class

    Public Class PrintOptions

        Private mPrinterName As String = ""

        Public Property PrinterName() As String
            Get
                Return mPrinterName
            End Get
            Set(ByVal value As String)
                mPrinterName = value
            End Set
        End Property

    End Class

End Namespace
