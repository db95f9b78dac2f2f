' Forms of the larger program whose modules are not part of this one. Each has only what its
' callers use: the buttons handed to the rights call, and the Name by which MDIBanda.AbreForm
' keeps one window per form.

Public Class Empresa
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The eight buttons are declared in the same order in which the catalog handlers pass them to
    ''' Otorgarpermisos_sin_reporte: Anterior, Primero, Siguiente, Ultimo, Eliminar, Buscar, Nuevo,
    ''' Modificar. As New creates them together with the form, so a handler can pass them and read
    ''' cmdNuevo.Enabled before the form is shown. A new Button starts enabled, so only the rights
    ''' call can make that check show its message.
    ''' </summary>
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    ''' <summary>
    ''' The constructor does nothing beyond these two assignments. The handlers build the form
    ''' before the access check, so this runs even for a denied user, but nothing else happens in
    ''' that case.
    ''' </summary>
    Public Sub New()
        ' Name is set in the constructor, so it already has its value when a handler passes the
        ' new instance to AbreForm.
        Me.Name = "Empresa"
        ' Text is only the window caption. No shown handler reads it for access or for finding an
        ' open window.
        Me.Text = "Empresa"
    End Sub
End Class

Public Class Producto
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "Producto"
        Me.Text = "Producto"
    End Sub
End Class

Public Class Pais
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "Pais"
        ' Name is written without the accent and the caption with it. Only Text carries "País", so
        ' the two can differ without affecting how the form is opened.
        Me.Text = "País"
    End Sub
End Class

Public Class Departamento
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "Departamento"
        Me.Text = "Departamento"
    End Sub
End Class

Public Class Cliente
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "Cliente"
        Me.Text = "Cliente"
    End Sub
End Class

Public Class Ciudad
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "Ciudad"
        Me.Text = "Ciudad"
    End Sub
End Class

Public Class Sucursal
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "Sucursal"
        Me.Text = "Sucursal"
    End Sub
End Class

Public Class Zona
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "Zona"
        Me.Text = "Zona"
    End Sub
End Class

Public Class TipoComprobante
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "TipoComprobante"
        Me.Text = "Tipo de Comprobante"
    End Sub
End Class

Public Class RangosdeComprobantes
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "RangosdeComprobantes"
        ' This form and RangoComprobante share the caption "Rango de Comprobante" but have
        ' different Names, so one never stands in for the other.
        Me.Text = "Rango de Comprobante"
    End Sub
End Class

Public Class Monedas
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        ' Name matches the class, but it is not the access key. The Monedas option checks the
        ' module code "Moneda", which equals this caption and not this Name. Renaming the form
        ' would leave its permissions unchanged.
        Me.Name = "Monedas"
        Me.Text = "Moneda"
    End Sub
End Class

Public Class PedidoMateriales
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Its handler opens this form modally and disposes it when it closes. Each menu click
    ''' therefore builds a fresh form with a fresh set of these buttons, and the rights are applied
    ''' to them again.
    ''' </summary>
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "PedidoMateriales"
        Me.Text = "Pedido de Materiales"
    End Sub
End Class

Public Class DevolucionMateriales
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "DevolucionMateriales"
        Me.Text = "Devolución de Materiales"
    End Sub
End Class

Public Class TipoServicio
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        ' Here Name and the module code "TipoServicio" hold the same text, but they are separate
        ' strings. Editing one does not update the other.
        Me.Name = "TipoServicio"
        Me.Text = "Tipo Servicio"
    End Sub
End Class

Public Class Segmentos
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "Segmentos"
        Me.Text = "Segmento Cliente"
    End Sub
End Class

Public Class MaterialesServicios
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, cmdModificar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "MaterialesServicios"
        Me.Text = "Materiales - Servicios"
    End Sub
End Class

Public Class RangoMonedaCotizacion
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Report forms carry a single action button. The handlers hand it alone to
    ''' Otorgarpermisos_reportes and then read its Enabled state to decide whether to warn the user.
    ''' </summary>
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "RangoMonedaCotizacion"
        Me.Text = "Rango de Monedas y Cotizaciones"
    End Sub
End Class

Public Class RangoOrdenTrabajoCliente
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "RangoOrdenTrabajoCliente"
        Me.Text = "Orden de Trabajo por Cliente"
    End Sub
End Class

Public Class RangoOrdenTrabajoCerradaFecha
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "RangoOrdenTrabajoCerradaFecha"
        Me.Text = "Orden de Trabajo Cerrada por Fecha"
    End Sub
End Class

Public Class RangoOrdenTrabajoAutorizadaFecha
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "RangoOrdenTrabajoAutorizadaFecha"
        Me.Text = "Orden de Trabajo Autorizada por Fecha"
    End Sub
End Class

Public Class RangoComprobante
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' This report is opened with ShowDialog. Its cmdMostrar is set and checked before the dialog
    ''' appears, and the form is disposed after it closes.
    ''' </summary>
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "RangoComprobante"
        Me.Text = "Rango de Comprobante"
    End Sub
End Class

Public Class OrdenTrabajoConsulta
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "OrdenTrabajoConsulta"
        Me.Text = "Consultar Orden de Trabajo"
    End Sub
End Class

Public Class ControlCargaPedidoMateriales
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "ControlCargaPedidoMateriales"
        Me.Text = "Control de Carga de Pedido de Materiales"
    End Sub
End Class

Public Class MovimientoPedidoMateriales
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "MovimientoPedidoMateriales"
        Me.Text = "Movimiento de Productos por Pedido"
    End Sub
End Class

Public Class RangoSoluciones
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "RangoSoluciones"
        Me.Text = "Soluciones de Orden de Trabajo"
    End Sub
End Class

Public Class RangoManoObra
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "RangoManoObra"
        Me.Text = "Mano de Obra de Orden de Trabajo"
    End Sub
End Class

Public Class ControlCargaDevolucionMateriales
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        ' Name and the module code coincide here as one word with no spaces. The caption below
        ' adds spaces and an accent and takes no part in the access check.
        Me.Name = "ControlCargaDevolucionMateriales"
        Me.Text = "Control de Carga de Devolución de Materiales"
    End Sub
End Class

Public Class MovimientoDevolucionMateriales
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "MovimientoDevolucionMateriales"
        ' The caption spells "Devolución" with an accent, while the handler's module code
        ' "Movimiento de Productos por Devolucion" has none. This shows that captions can be
        ' edited without touching access entries.
        Me.Text = "Movimiento de Productos por Devolución"
    End Sub
End Class

Public Class InfMaterialesUtilizados
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "InfMaterialesUtilizados"
        Me.Text = "Materiales Utilizados por Servicios"
    End Sub
End Class

Public Class EstadisticoMaterialServicioCantidad
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdMostrar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "EstadisticoMaterialServicioCantidad"
        Me.Text = "Estadístico Mensual de Materiales"
    End Sub
End Class

Public Class ConsultaESN
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' This form's button is cmdConsultar, not cmdMostrar. Its handler passes and checks this field
    ''' by name, so renaming it would break that handler at compile time.
    ''' </summary>
    Friend WithEvents cmdConsultar As New System.Windows.Forms.Button

    Public Sub New()
        Me.Name = "ConsultaESN"
        Me.Text = "Consultar ESN"
    End Sub
End Class

''' <summary>
''' Madre and every form after it declare no buttons. The shown handlers for Cotizacion and
''' CierreOrdenTrabajo call AbreForm and the one for AutorizacionOrdenTrabajo calls ShowDialog, each
''' after the access check and with no rights call.
''' </summary>
Public Class Madre
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Name = "Madre"
        Me.Text = "Madre"
    End Sub
End Class

Public Class Configuracion
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Name = "Configuracion"
        Me.Text = "Configuración del Sistema"
    End Sub
End Class

Public Class AcercaDe
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Name = "AcercaDe"
        Me.Text = "Acerca de..."
    End Sub
End Class

Public Class Cotizacion
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Name = "Cotizacion"
        ' The caption here is the same text as the module code "Cotización de Monedas" used by its
        ' menu option, while Name stays unaccented.
        Me.Text = "Cotización de Monedas"
    End Sub
End Class

Public Class AutorizacionOrdenTrabajo
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' Its handler opens this form with ShowDialog, so the handler waits until the user closes
        ' it. CierreOrdenTrabajo below is opened through AbreForm instead.
        Me.Name = "AutorizacionOrdenTrabajo"
        Me.Text = "Autorizar Orden de Trabajo"
    End Sub
End Class

Public Class CierreOrdenTrabajo
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Name = "CierreOrdenTrabajo"
        ' The module code "Cerrar Orden de Trabajo" used for this form matches its caption, not
        ' its Name.
        Me.Text = "Cerrar Orden de Trabajo"
    End Sub
End Class
