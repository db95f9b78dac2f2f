' Stand-in for Microsoft Excel's COM automation, which is not available here (there is no COM).
' CreateObject("Excel.Application") makes this class: the Visual Basic run-time library on Mono
' looks through the program's assemblies for a class whose ProgId attribute (or else full name)
' is the ProgId asked for. It keeps only what the program reads late bound: open a workbook
' (.xlsx) and give its sheets, in order, with their names.
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Xml

Namespace Excel

    <ProgId("Excel.Application")> _
    Public Class Application

        Private mDisplayAlerts As Boolean = True
        Private mWorkbooks As New Workbooks

        Public Property DisplayAlerts() As Boolean
            Get
                Return mDisplayAlerts
            End Get
            Set(ByVal value As Boolean)
                mDisplayAlerts = value
            End Set
        End Property

        Public ReadOnly Property Workbooks() As Workbooks
            Get
                Return mWorkbooks
            End Get
        End Property

        ''' <summary>
        ''' The sheets of the active workbook (the last one opened).
        ''' </summary>
        Public ReadOnly Property Worksheets() As Sheets
            Get
                Return mWorkbooks.Activo.Worksheets
            End Get
        End Property

        Public ReadOnly Property Sheets() As Sheets
            Get
                Return mWorkbooks.Activo.Worksheets
            End Get
        End Property

        Public Sub Quit()
        End Sub

    End Class

    Public Class Workbooks

        Private mLibros As New List(Of Workbook)

        Public ReadOnly Property Count() As Integer
            Get
                Return mLibros.Count
            End Get
        End Property

        Friend ReadOnly Property Activo() As Workbook
            Get
                Return mLibros(mLibros.Count - 1)
            End Get
        End Property

        Public Function Open(ByVal Filename As String) As Workbook
            Dim libro As New Workbook(Filename)
            mLibros.Add(libro)
            Return libro
        End Function

    End Class

    ''' <summary>
    ''' A workbook opened from an .xlsx file: its sheets are the sheet elements of
    ''' xl/workbook.xml, in their order.
    ''' </summary>
    Public Class Workbook

        Private mHojas As New Sheets

        Friend Sub New(ByVal Filename As String)
            Using zip As New ZipArchive(File.OpenRead(Filename), ZipArchiveMode.Read)
                Dim doc As New XmlDocument
                doc.XmlResolver = Nothing
                Using s As Stream = zip.GetEntry("xl/workbook.xml").Open()
                    doc.Load(s)
                End Using
                Dim ns As New XmlNamespaceManager(doc.NameTable)
                ns.AddNamespace("x", doc.DocumentElement.NamespaceURI)
                For Each nodo As XmlElement In doc.SelectNodes("/x:workbook/x:sheets/x:sheet", ns)
                    mHojas.Agregar(New Worksheet(nodo.GetAttribute("name")))
                Next
            End Using
        End Sub

        Public ReadOnly Property Worksheets() As Sheets
            Get
                Return mHojas
            End Get
        End Property

        Public ReadOnly Property Sheets() As Sheets
            Get
                Return mHojas
            End Get
        End Property

    End Class

    ''' <summary>
    ''' The sheets of a workbook; Item counts from 1, as in Excel.
    ''' </summary>
    Public Class Sheets

        Private mHojas As New List(Of Worksheet)

        Friend Sub Agregar(ByVal hoja As Worksheet)
            mHojas.Add(hoja)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return mHojas.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Worksheet
            Get
                Return mHojas(Index - 1)
            End Get
        End Property

    End Class

    Public Class Worksheet

        Private mName As String

        Friend Sub New(ByVal name As String)
            mName = name
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return mName
            End Get
        End Property

        Public Sub [Select]()
        End Sub

    End Class

End Namespace
