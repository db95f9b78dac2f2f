Imports System.Data.SqlClient
Imports SentSucursal
Imports SentTecnico
Imports SentServicioTorvelix
Imports LaMarvin.Windows.Forms.ColorPicker
Imports Funcion.LibFun
Partial Public Class ServicioTorvelix
    Inherits System.Windows.Forms.Form

    Dim codcomprobante_aux As Long = 0
    Dim SentServicio As New SentServicioTorvelix.Servicio
    Dim CargarDatos As Boolean = True
    Dim dtDatos, dtTarjeta As New DataTable
    Dim banderita As Integer = 0
    ''' <summary>
    ''' Field initializers run after MyBase.New() and before the rest of the constructor, so
    ''' CodIndoor and CodLineaIndoor already hold Principal.INDOOR when Configuraciones and the
    ''' clearing calls run.
    ''' </summary>
    Dim CodIndoor As Long = Principal.INDOOR

#Region "Declaraciones"
    Dim MostrarPanel As Boolean = False
    Dim CodLineaIndoor As Long = Principal.INDOOR
    ''' <summary>
    ''' These three tables are created empty, with no columns; only their table names are fixed
    ''' here.
    ''' </summary>
    Dim detRouter As New DataTable("SERIEROUTER")
    Dim detSwitch As New DataTable("SERIESWITCH")
    Dim detOutdoor As New DataTable("SERIEOUTDOOR")
    Dim YaMostroPrimerPanel As Boolean = False
#End Region
    Dim VERIFICAPRODUCTOS As Integer = 0

#Region " Codigo generado por el Diseñador de Windows Forms "
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
        Configuraciones()
        Principal.AsignarEventos(Me)
        Me.Texto()
        ' Panel9 gets its own AsignarEventos call in addition to the one made on the form.
        Principal.AsignarEventos(Panel9)
        MoverLinea(Me, False)
        ' These panels are made visible here, whatever the designer set, before the fields are
        ' cleared.
        Panel4.Visible = True
        Panel3.Visible = True
        Panel1.Visible = True
        'Se llama a las funciones para limpiar y deshabilitar los controles 
        Limpiar()
        limpiarDetalle()
        limpiarDetalleMaterial()
        limpiarDetalleRetirados()
        ' Buttons are set only after every clearing call, so their state matches the empty order.
        HabilitarBotones()
        cmdNuevo.Focus()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only when disposing is True; the finalizer path
        ' (False) touches no managed objects.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region
End Class
