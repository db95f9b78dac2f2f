#Region " Instrucciones Import "

Imports WinPopup
Imports System.Data.SqlClient
Imports Funcion.Funciones
#End Region

Partial Public Class MDIBanda
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Paints every item whose OwnerDraw is True, taking icons from ImageList1 through
    ''' SetImageIndex, where -1 means no icon. The indices in use (1, 3, 7, 13, 14) must stay within
    ''' the list's 16 images.
    ''' </summary>
    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider
    ''' <summary>
    ''' Its 16 images load from the form's resource file and are referenced only by position, so
    ''' removing or reordering an image shifts every icon set through SetImageIndex.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' This is the first top-level menu (Index 0). Its eight children take Index 0 to 7 in the same
    ''' order as its AddRange call, and the ampersand makes Alt+S its access key.
    ''' </summary>
    Friend WithEvents MenuSueldos As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This "Configuración" submenu shows icon 1. Its two children, MenuConfiguracion and
    ''' MenuItem35, hold Index 0 and 1.
    ''' </summary>
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuConfiguracion As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem35 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This is the only child of "&amp;Servicios" besides MenuSalir that shows an icon (14). The
    ''' other six pass -1.
    ''' </summary>
    Friend WithEvents MenuMadre As System.Windows.Forms.MenuItem
    Friend WithEvents MenuModulos As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Its text is "-", so it is also a separator, at Index 3. It divides "Módulos" from the two
    ''' company entries.
    ''' </summary>
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEmp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEmpresa As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Text "-" renders as a separator, as do MenuItem3, MenuItem21 and MenuItem32.
    ''' </summary>
    Friend WithEvents MenuSalir As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This top-level menu sits at Index 1 and holds "Cliente", "Producto" and "Tablas".
    ''' </summary>
    Friend WithEvents MenuArchivos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This "Tablas" submenu holds ten children at Index 0 to 9. Adding one means extending its
    ''' AddRange array and giving the new item the next Index.
    ''' </summary>
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This "Geografía" submenu nests six items. MenuItem21 sits at Index 3 as a separator between
    ''' "Ciudad" and "Sucursal".
    ''' </summary>
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem34 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem51 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem52 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem53 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem54 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem55 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Of its five children, MenuItem40 and MenuItem36 start hidden, so only three entries show at
    ''' first.
    ''' </summary>
    Friend WithEvents MenuMovimientos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Starts hidden, like MenuItem36, MenuMonedas, MenuItem47, MenuItem48, MenuItem10 and
    ''' MenuItem25. None of them appear until code sets Visible.
    ''' </summary>
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem57 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Its first child, MenuMonedas, starts hidden, so at startup this menu shows only "Rango de
    ''' Comprobante".
    ''' </summary>
    Friend WithEvents MenuProcesos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuMonedas As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This menu nests up to three levels deep. For example, Informes leads to Materiales, then
    ''' Pedido, then Carga.
    ''' </summary>
    Friend WithEvents MenuInformes As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Its first two children, MenuItem47 and MenuItem48, start hidden together with their own
    ''' Carga and Movimiento items. That leaves three visible entries.
    ''' </summary>
    Friend WithEvents MenuItem46 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem47 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem41 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem48 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem49 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem44 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem50 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem56 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This "Rangos" submenu shows icon 3, the only icon in the Informes menu.
    ''' </summary>
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' MenuItem10 starts hidden, so this submenu first shows only "Por fecha".
    ''' </summary>
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This submenu splits the service reports into two groups, MenuItem11 and MenuItem12, each
    ''' with five children.
    ''' </summary>
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem43 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem45 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem59 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Its fourth child, MenuItem25, starts hidden, so four of its five reports show.
    ''' </summary>
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem58 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' MdiList is True, so open child windows are appended to this menu of the MDI container.
    ''' </summary>
    Friend WithEvents MenuVentana As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Because the parent menu has MdiList set, the child-window entries are listed after this item
    ''' and MenuOrganizar.
    ''' </summary>
    Friend WithEvents MenuCerrar As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This item nests three levels deep. "Cascada" sits directly under it, while "Mosaico" splits
    ''' further into "Horizontal" and "Vertical".
    ''' </summary>
    Friend WithEvents MenuOrganizar As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCascada As System.Windows.Forms.MenuItem
    Friend WithEvents MenuMosaico As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHorizontal As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVertical As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This is the last top-level menu (Index 6). MenuItem32, a separator at Index 2, divides
    ''' "Contenido" from "Acerca de...".
    ''' </summary>
    Friend WithEvents MenuAyuda As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuContenido As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAcercaDe As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Assigned to Me.Menu. The AddRange order sets the menu bar order, and each top-level Index (0
    ''' to 6) must match its position there.
    ''' </summary>
    Friend WithEvents MenuPrincipalSueldos As System.Windows.Forms.MainMenu

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIBanda))
        Me.VsNetMenuProvider1 = New vbWindowsUI.VSNetMenuProvider(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuSueldos = New System.Windows.Forms.MenuItem()
        Me.MenuItem39 = New System.Windows.Forms.MenuItem()
        Me.MenuConfiguracion = New System.Windows.Forms.MenuItem()
        Me.MenuItem35 = New System.Windows.Forms.MenuItem()
        Me.MenuMadre = New System.Windows.Forms.MenuItem()
        Me.MenuModulos = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuEmp = New System.Windows.Forms.MenuItem()
        Me.MenuEmpresa = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuSalir = New System.Windows.Forms.MenuItem()
        Me.MenuArchivos = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.MenuItem19 = New System.Windows.Forms.MenuItem()
        Me.MenuItem21 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.MenuItem23 = New System.Windows.Forms.MenuItem()
        Me.MenuItem30 = New System.Windows.Forms.MenuItem()
        Me.MenuItem34 = New System.Windows.Forms.MenuItem()
        Me.MenuItem51 = New System.Windows.Forms.MenuItem()
        Me.MenuItem52 = New System.Windows.Forms.MenuItem()
        Me.MenuItem53 = New System.Windows.Forms.MenuItem()
        Me.MenuItem54 = New System.Windows.Forms.MenuItem()
        Me.MenuItem55 = New System.Windows.Forms.MenuItem()
        Me.MenuItem37 = New System.Windows.Forms.MenuItem()
        Me.MenuMovimientos = New System.Windows.Forms.MenuItem()
        Me.MenuItem38 = New System.Windows.Forms.MenuItem()
        Me.MenuItem40 = New System.Windows.Forms.MenuItem()
        Me.MenuItem36 = New System.Windows.Forms.MenuItem()
        Me.MenuItem57 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuProcesos = New System.Windows.Forms.MenuItem()
        Me.MenuMonedas = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuInformes = New System.Windows.Forms.MenuItem()
        Me.MenuItem46 = New System.Windows.Forms.MenuItem()
        Me.MenuItem47 = New System.Windows.Forms.MenuItem()
        Me.MenuItem41 = New System.Windows.Forms.MenuItem()
        Me.MenuItem42 = New System.Windows.Forms.MenuItem()
        Me.MenuItem48 = New System.Windows.Forms.MenuItem()
        Me.MenuItem26 = New System.Windows.Forms.MenuItem()
        Me.MenuItem49 = New System.Windows.Forms.MenuItem()
        Me.MenuItem44 = New System.Windows.Forms.MenuItem()
        Me.MenuItem50 = New System.Windows.Forms.MenuItem()
        Me.MenuItem56 = New System.Windows.Forms.MenuItem()
        Me.MenuItem29 = New System.Windows.Forms.MenuItem()
        Me.MenuItem31 = New System.Windows.Forms.MenuItem()
        Me.MenuItem27 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.MenuItem33 = New System.Windows.Forms.MenuItem()
        Me.MenuItem43 = New System.Windows.Forms.MenuItem()
        Me.MenuItem45 = New System.Windows.Forms.MenuItem()
        Me.MenuItem59 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        Me.MenuItem24 = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.MenuItem25 = New System.Windows.Forms.MenuItem()
        Me.MenuItem58 = New System.Windows.Forms.MenuItem()
        Me.MenuVentana = New System.Windows.Forms.MenuItem()
        Me.MenuCerrar = New System.Windows.Forms.MenuItem()
        Me.MenuOrganizar = New System.Windows.Forms.MenuItem()
        Me.MenuCascada = New System.Windows.Forms.MenuItem()
        Me.MenuMosaico = New System.Windows.Forms.MenuItem()
        Me.MenuHorizontal = New System.Windows.Forms.MenuItem()
        Me.MenuVertical = New System.Windows.Forms.MenuItem()
        Me.MenuAyuda = New System.Windows.Forms.MenuItem()
        Me.MenuItem28 = New System.Windows.Forms.MenuItem()
        Me.MenuContenido = New System.Windows.Forms.MenuItem()
        Me.MenuItem32 = New System.Windows.Forms.MenuItem()
        Me.MenuAcercaDe = New System.Windows.Forms.MenuItem()
        Me.MenuPrincipalSueldos = New System.Windows.Forms.MainMenu(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.WinPopup1 = New WinPopup.WinPopup()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MenuItem60 = New System.Windows.Forms.MenuItem()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'VsNetMenuProvider1
        '
        Me.VsNetMenuProvider1.ImageList = Me.ImageList1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        Me.ImageList1.Images.SetKeyName(11, "")
        Me.ImageList1.Images.SetKeyName(12, "")
        Me.ImageList1.Images.SetKeyName(13, "")
        Me.ImageList1.Images.SetKeyName(14, "")
        Me.ImageList1.Images.SetKeyName(15, "")
        '
        'MenuSueldos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuSueldos, -1)
        Me.MenuSueldos.Index = 0
        Me.MenuSueldos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem39, Me.MenuMadre, Me.MenuModulos, Me.MenuItem2, Me.MenuEmp, Me.MenuEmpresa, Me.MenuItem3, Me.MenuSalir})
        Me.MenuSueldos.OwnerDraw = True
        Me.MenuSueldos.Text = "&Servicios"
        '
        'MenuItem39
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem39, 1)
        Me.MenuItem39.Index = 0
        Me.MenuItem39.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuConfiguracion, Me.MenuItem35})
        Me.MenuItem39.OwnerDraw = True
        Me.MenuItem39.Text = "Configuración"
        '
        'MenuConfiguracion
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuConfiguracion, -1)
        Me.MenuConfiguracion.Index = 0
        Me.MenuConfiguracion.OwnerDraw = True
        Me.MenuConfiguracion.Text = "Sistema"
        '
        'MenuItem35
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem35, -1)
        Me.MenuItem35.Index = 1
        Me.MenuItem35.OwnerDraw = True
        Me.MenuItem35.Text = "Ejecutar Script"
        '
        'MenuMadre
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuMadre, 14)
        Me.MenuMadre.Index = 1
        Me.MenuMadre.OwnerDraw = True
        Me.MenuMadre.Text = "Madre"
        '
        'MenuModulos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuModulos, -1)
        Me.MenuModulos.Index = 2
        Me.MenuModulos.OwnerDraw = True
        Me.MenuModulos.Text = "Módulos"
        '
        'MenuItem2
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = 3
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "-"
        '
        'MenuEmp
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuEmp, -1)
        Me.MenuEmp.Index = 4
        Me.MenuEmp.OwnerDraw = True
        Me.MenuEmp.Text = "Empresa"
        '
        'MenuEmpresa
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuEmpresa, -1)
        Me.MenuEmpresa.Index = 5
        Me.MenuEmpresa.OwnerDraw = True
        Me.MenuEmpresa.Text = "Cambiar de Empresa"
        '
        'MenuItem3
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem3, -1)
        Me.MenuItem3.Index = 6
        Me.MenuItem3.OwnerDraw = True
        Me.MenuItem3.Text = "-"
        '
        'MenuSalir
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuSalir, 13)
        Me.MenuSalir.Index = 7
        Me.MenuSalir.OwnerDraw = True
        Me.MenuSalir.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.MenuSalir.Text = "Salir"
        '
        'MenuArchivos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuArchivos, -1)
        Me.MenuArchivos.Index = 1
        Me.MenuArchivos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem18, Me.MenuItem1, Me.MenuItem7})
        Me.MenuArchivos.OwnerDraw = True
        Me.MenuArchivos.Text = "&Archivos"
        '
        'MenuItem18
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem18, 7)
        Me.MenuItem18.Index = 0
        Me.MenuItem18.OwnerDraw = True
        Me.MenuItem18.Text = "Cliente"
        '
        'MenuItem1
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = 1
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "Producto"
        '
        'MenuItem7
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem7, -1)
        Me.MenuItem7.Index = 2
        Me.MenuItem7.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem15, Me.MenuItem30, Me.MenuItem34, Me.MenuItem51, Me.MenuItem52, Me.MenuItem53, Me.MenuItem54, Me.MenuItem55, Me.MenuItem37, Me.MenuItem60})
        Me.MenuItem7.OwnerDraw = True
        Me.MenuItem7.Text = "Tablas"
        '
        'MenuItem15
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem15, -1)
        Me.MenuItem15.Index = 0
        Me.MenuItem15.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem16, Me.MenuItem17, Me.MenuItem19, Me.MenuItem21, Me.MenuItem22, Me.MenuItem23})
        Me.MenuItem15.OwnerDraw = True
        Me.MenuItem15.Text = "Geografía"
        '
        'MenuItem16
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem16, -1)
        Me.MenuItem16.Index = 0
        Me.MenuItem16.OwnerDraw = True
        Me.MenuItem16.Text = "País"
        '
        'MenuItem17
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem17, -1)
        Me.MenuItem17.Index = 1
        Me.MenuItem17.OwnerDraw = True
        Me.MenuItem17.Text = "Departamento"
        '
        'MenuItem19
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem19, -1)
        Me.MenuItem19.Index = 2
        Me.MenuItem19.OwnerDraw = True
        Me.MenuItem19.Text = "Ciudad"
        '
        'MenuItem21
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem21, -1)
        Me.MenuItem21.Index = 3
        Me.MenuItem21.OwnerDraw = True
        Me.MenuItem21.Text = "-"
        '
        'MenuItem22
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem22, -1)
        Me.MenuItem22.Index = 4
        Me.MenuItem22.OwnerDraw = True
        Me.MenuItem22.Text = "Sucursal"
        '
        'MenuItem23
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem23, -1)
        Me.MenuItem23.Index = 5
        Me.MenuItem23.OwnerDraw = True
        Me.MenuItem23.Text = "Zona"
        '
        'MenuItem30
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem30, -1)
        Me.MenuItem30.Index = 1
        Me.MenuItem30.OwnerDraw = True
        Me.MenuItem30.Text = "Tipo de Comprobante"
        '
        'MenuItem34
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem34, -1)
        Me.MenuItem34.Index = 2
        Me.MenuItem34.OwnerDraw = True
        Me.MenuItem34.Text = "Moneda"
        '
        'MenuItem51
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem51, -1)
        Me.MenuItem51.Index = 3
        Me.MenuItem51.OwnerDraw = True
        Me.MenuItem51.Text = "Tipo Servicio"
        '
        'MenuItem52
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem52, -1)
        Me.MenuItem52.Index = 4
        Me.MenuItem52.OwnerDraw = True
        Me.MenuItem52.Text = "Celdas Asignadas"
        '
        'MenuItem53
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem53, -1)
        Me.MenuItem53.Index = 5
        Me.MenuItem53.OwnerDraw = True
        Me.MenuItem53.Text = "Segmento Cliente"
        '
        'MenuItem54
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem54, -1)
        Me.MenuItem54.Index = 6
        Me.MenuItem54.OwnerDraw = True
        Me.MenuItem54.Text = "Planes"
        '
        'MenuItem55
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem55, -1)
        Me.MenuItem55.Index = 7
        Me.MenuItem55.OwnerDraw = True
        Me.MenuItem55.Text = "Tipo de Reclamo"
        '
        'MenuItem37
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem37, -1)
        Me.MenuItem37.Index = 8
        Me.MenuItem37.OwnerDraw = True
        Me.MenuItem37.Text = "Tecnicos"
        '
        'MenuMovimientos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuMovimientos, -1)
        Me.MenuMovimientos.Index = 2
        Me.MenuMovimientos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem38, Me.MenuItem40, Me.MenuItem36, Me.MenuItem57, Me.MenuItem4})
        Me.MenuMovimientos.OwnerDraw = True
        Me.MenuMovimientos.Text = "&Movimientos"
        '
        'MenuItem38
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem38, -1)
        Me.MenuItem38.Index = 0
        Me.MenuItem38.OwnerDraw = True
        Me.MenuItem38.Text = "Orden deTrabajo"
        '
        'MenuItem40
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem40, -1)
        Me.MenuItem40.Index = 1
        Me.MenuItem40.OwnerDraw = True
        Me.MenuItem40.Text = "Devolución de Materiales"
        Me.MenuItem40.Visible = False
        '
        'MenuItem36
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem36, -1)
        Me.MenuItem36.Index = 2
        Me.MenuItem36.OwnerDraw = True
        Me.MenuItem36.Text = "Pedido de Materiales"
        Me.MenuItem36.Visible = False
        '
        'MenuItem57
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem57, -1)
        Me.MenuItem57.Index = 3
        Me.MenuItem57.OwnerDraw = True
        Me.MenuItem57.Text = "Servicios  Torvelix"
        '
        'MenuItem4
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem4, -1)
        Me.MenuItem4.Index = 4
        Me.MenuItem4.OwnerDraw = True
        Me.MenuItem4.Text = "Servicios de Fennobex"
        '
        'MenuProcesos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuProcesos, -1)
        Me.MenuProcesos.Index = 3
        Me.MenuProcesos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuMonedas, Me.MenuItem6})
        Me.MenuProcesos.OwnerDraw = True
        Me.MenuProcesos.Text = "&Procesos"
        '
        'MenuMonedas
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuMonedas, -1)
        Me.MenuMonedas.Index = 0
        Me.MenuMonedas.OwnerDraw = True
        Me.MenuMonedas.Text = "Cotización de Monedas"
        Me.MenuMonedas.Visible = False
        '
        'MenuItem6
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem6, -1)
        Me.MenuItem6.Index = 1
        Me.MenuItem6.OwnerDraw = True
        Me.MenuItem6.Text = "Rango de Comprobante"
        '
        'MenuInformes
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInformes, -1)
        Me.MenuInformes.Index = 4
        Me.MenuInformes.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem46, Me.MenuItem29, Me.MenuItem8, Me.MenuItem5})
        Me.MenuInformes.OwnerDraw = True
        Me.MenuInformes.Text = "&Informes"
        '
        'MenuItem46
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem46, -1)
        Me.MenuItem46.Index = 0
        Me.MenuItem46.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem47, Me.MenuItem48, Me.MenuItem44, Me.MenuItem50, Me.MenuItem56})
        Me.MenuItem46.OwnerDraw = True
        Me.MenuItem46.Text = "Materiales"
        '
        'MenuItem47
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem47, -1)
        Me.MenuItem47.Index = 0
        Me.MenuItem47.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem41, Me.MenuItem42})
        Me.MenuItem47.OwnerDraw = True
        Me.MenuItem47.Text = "Pedido"
        Me.MenuItem47.Visible = False
        '
        'MenuItem41
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem41, -1)
        Me.MenuItem41.Index = 0
        Me.MenuItem41.OwnerDraw = True
        Me.MenuItem41.Text = "Carga"
        '
        'MenuItem42
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem42, -1)
        Me.MenuItem42.Index = 1
        Me.MenuItem42.OwnerDraw = True
        Me.MenuItem42.Text = "Movimiento"
        '
        'MenuItem48
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem48, -1)
        Me.MenuItem48.Index = 1
        Me.MenuItem48.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem26, Me.MenuItem49})
        Me.MenuItem48.OwnerDraw = True
        Me.MenuItem48.Text = "Devolución"
        Me.MenuItem48.Visible = False
        '
        'MenuItem26
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem26, -1)
        Me.MenuItem26.Index = 0
        Me.MenuItem26.OwnerDraw = True
        Me.MenuItem26.Text = "Carga"
        '
        'MenuItem49
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem49, -1)
        Me.MenuItem49.Index = 1
        Me.MenuItem49.OwnerDraw = True
        Me.MenuItem49.Text = "Movimiento"
        '
        'MenuItem44
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem44, -1)
        Me.MenuItem44.Index = 2
        Me.MenuItem44.OwnerDraw = True
        Me.MenuItem44.Text = "Utilizados por servicios"
        '
        'MenuItem50
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem50, -1)
        Me.MenuItem50.Index = 3
        Me.MenuItem50.OwnerDraw = True
        Me.MenuItem50.Text = "Costos de Materiales"
        '
        'MenuItem56
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem56, -1)
        Me.MenuItem56.Index = 4
        Me.MenuItem56.OwnerDraw = True
        Me.MenuItem56.Text = "Estadistico Mensual de Materiales"
        '
        'MenuItem29
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem29, 3)
        Me.MenuItem29.Index = 1
        Me.MenuItem29.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem31, Me.MenuItem27})
        Me.MenuItem29.OwnerDraw = True
        Me.MenuItem29.Text = "Rangos"
        '
        'MenuItem31
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem31, -1)
        Me.MenuItem31.Index = 0
        Me.MenuItem31.OwnerDraw = True
        Me.MenuItem31.Text = "Monedas y Cotizaciones"
        '
        'MenuItem27
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem27, -1)
        Me.MenuItem27.Index = 1
        Me.MenuItem27.OwnerDraw = True
        Me.MenuItem27.Text = "Comprobantes"
        '
        'MenuItem8
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem8, -1)
        Me.MenuItem8.Index = 2
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem9, Me.MenuItem10})
        Me.MenuItem8.OwnerDraw = True
        Me.MenuItem8.Text = "Orden de Trabajo"
        '
        'MenuItem9
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem9, -1)
        Me.MenuItem9.Index = 0
        Me.MenuItem9.OwnerDraw = True
        Me.MenuItem9.Text = "Por fecha"
        '
        'MenuItem10
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem10, -1)
        Me.MenuItem10.Index = 1
        Me.MenuItem10.OwnerDraw = True
        Me.MenuItem10.Text = "Por Cliente"
        Me.MenuItem10.Visible = False
        '
        'MenuItem5
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem5, -1)
        Me.MenuItem5.Index = 3
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem11, Me.MenuItem12})
        Me.MenuItem5.OwnerDraw = True
        Me.MenuItem5.Text = "Servicios"
        '
        'MenuItem11
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem11, -1)
        Me.MenuItem11.Index = 0
        Me.MenuItem11.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem14, Me.MenuItem33, Me.MenuItem43, Me.MenuItem45, Me.MenuItem59})
        Me.MenuItem11.OwnerDraw = True
        Me.MenuItem11.Text = "TORVELIX "
        '
        'MenuItem14
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem14, -1)
        Me.MenuItem14.Index = 0
        Me.MenuItem14.OwnerDraw = True
        Me.MenuItem14.Text = "Por Fecha de servicio"
        '
        'MenuItem33
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem33, -1)
        Me.MenuItem33.Index = 1
        Me.MenuItem33.OwnerDraw = True
        Me.MenuItem33.Text = "Comparativo de Costos"
        '
        'MenuItem43
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem43, -1)
        Me.MenuItem43.Index = 2
        Me.MenuItem43.OwnerDraw = True
        Me.MenuItem43.Text = "Control de Torres/Viáticos"
        '
        'MenuItem45
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem45, -1)
        Me.MenuItem45.Index = 3
        Me.MenuItem45.OwnerDraw = True
        Me.MenuItem45.Text = "Con Conformidad de clientes"
        '
        'MenuItem59
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem59, -1)
        Me.MenuItem59.Index = 4
        Me.MenuItem59.OwnerDraw = True
        Me.MenuItem59.Text = "Por Tipo de Servicio"
        '
        'MenuItem12
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem12, -1)
        Me.MenuItem12.Index = 1
        Me.MenuItem12.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem20, Me.MenuItem24, Me.MenuItem13, Me.MenuItem25, Me.MenuItem58})
        Me.MenuItem12.OwnerDraw = True
        Me.MenuItem12.Text = "FENNOBEX "
        '
        'MenuItem20
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem20, -1)
        Me.MenuItem20.Index = 0
        Me.MenuItem20.OwnerDraw = True
        Me.MenuItem20.Text = "Por Fecha de Cierre"
        '
        'MenuItem24
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem24, -1)
        Me.MenuItem24.Index = 1
        Me.MenuItem24.OwnerDraw = True
        Me.MenuItem24.Text = "Por Planilla"
        '
        'MenuItem13
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem13, -1)
        Me.MenuItem13.Index = 2
        Me.MenuItem13.OwnerDraw = True
        Me.MenuItem13.Text = "Por Nro. Servicio"
        '
        'MenuItem25
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem25, -1)
        Me.MenuItem25.Index = 3
        Me.MenuItem25.OwnerDraw = True
        Me.MenuItem25.Text = "Servicios registrados en Torvelix"
        Me.MenuItem25.Visible = False
        '
        'MenuItem58
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem58, -1)
        Me.MenuItem58.Index = 4
        Me.MenuItem58.OwnerDraw = True
        Me.MenuItem58.Text = "Registro de FennobexVsTorvelix"
        '
        'MenuVentana
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuVentana, -1)
        Me.MenuVentana.Index = 5
        Me.MenuVentana.MdiList = True
        Me.MenuVentana.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCerrar, Me.MenuOrganizar})
        Me.MenuVentana.OwnerDraw = True
        Me.MenuVentana.Text = "&Ventana"
        '
        'MenuCerrar
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuCerrar, -1)
        Me.MenuCerrar.Index = 0
        Me.MenuCerrar.OwnerDraw = True
        Me.MenuCerrar.Text = "Cerrar Todas"
        '
        'MenuOrganizar
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuOrganizar, -1)
        Me.MenuOrganizar.Index = 1
        Me.MenuOrganizar.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCascada, Me.MenuMosaico})
        Me.MenuOrganizar.OwnerDraw = True
        Me.MenuOrganizar.Text = "Organizar"
        '
        'MenuCascada
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuCascada, -1)
        Me.MenuCascada.Index = 0
        Me.MenuCascada.OwnerDraw = True
        Me.MenuCascada.Text = "Cascada"
        '
        'MenuMosaico
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuMosaico, -1)
        Me.MenuMosaico.Index = 1
        Me.MenuMosaico.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuHorizontal, Me.MenuVertical})
        Me.MenuMosaico.OwnerDraw = True
        Me.MenuMosaico.Text = "Mosaico"
        '
        'MenuHorizontal
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuHorizontal, -1)
        Me.MenuHorizontal.Index = 0
        Me.MenuHorizontal.OwnerDraw = True
        Me.MenuHorizontal.Text = "Horizontal"
        '
        'MenuVertical
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuVertical, -1)
        Me.MenuVertical.Index = 1
        Me.MenuVertical.OwnerDraw = True
        Me.MenuVertical.Text = "Vertical"
        '
        'MenuAyuda
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuAyuda, -1)
        Me.MenuAyuda.Index = 6
        Me.MenuAyuda.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem28, Me.MenuContenido, Me.MenuItem32, Me.MenuAcercaDe})
        Me.MenuAyuda.OwnerDraw = True
        Me.MenuAyuda.Text = "A&yuda"
        '
        'MenuItem28
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem28, -1)
        Me.MenuItem28.Index = 0
        Me.MenuItem28.OwnerDraw = True
        Me.MenuItem28.Text = "ElriVo®"
        '
        'MenuContenido
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuContenido, -1)
        Me.MenuContenido.Index = 1
        Me.MenuContenido.OwnerDraw = True
        Me.MenuContenido.Text = "Contenido"
        '
        'MenuItem32
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem32, -1)
        Me.MenuItem32.Index = 2
        Me.MenuItem32.OwnerDraw = True
        Me.MenuItem32.Text = "-"
        '
        'MenuAcercaDe
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuAcercaDe, -1)
        Me.MenuAcercaDe.Index = 3
        Me.MenuAcercaDe.OwnerDraw = True
        Me.MenuAcercaDe.Text = "Acerca de..."
        '
        'MenuPrincipalSueldos
        '
        Me.MenuPrincipalSueldos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuSueldos, Me.MenuArchivos, Me.MenuMovimientos, Me.MenuProcesos, Me.MenuInformes, Me.MenuVentana, Me.MenuAyuda})
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(552, 436)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 293
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Location = New System.Drawing.Point(201, 528)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(392, 8)
        Me.Panel1.TabIndex = 295
        Me.Panel1.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 0)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(392, 8)
        Me.ProgressBar1.TabIndex = 297
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(472, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(320, 48)
        Me.Panel2.TabIndex = 297
        Me.Panel2.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(313, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Label2"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(313, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'MenuItem60
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem60, -1)
        Me.MenuItem60.Index = 9
        Me.MenuItem60.Text = "Materiales - Servicios"
        '
        'MDIBanda
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(794, 548)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.WinPopup1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MenuPrincipalSueldos
        Me.Name = "MDIBanda"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    ''' <summary>
    ''' No properties are set here, so it stays disabled until code enables it.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' Shows only when code calls it, because auto-show and auto-hide are off. At (552, 436) with
    ''' size 230x100 it ends at (782, 536), inside the 794x548 client area, anchored bottom-right.
    ''' </summary>
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    ''' <summary>
    ''' Hidden 8-pixel strip at the bottom. ProgressBar1 fills it, so progress is seen only once
    ''' this panel is made visible.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Docked to fill Panel1, it takes that panel's 392x8 size. Minimum and Maximum are not set, so
    ''' the usual 0 to 100 range applies.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Hidden and anchored top-right, with its right edge at 472 + 320 = 792 of the 794-pixel
    ''' client width.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' At y 24 with a height of 16, it ends at 40, inside Panel2's 48-pixel height. It shows the
    ''' placeholder "Label2" until code sets its text.
    ''' </summary>
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is the upper line of Panel2, at y 6. It keeps the placeholder "Label1" unless code
    ''' replaces it before the panel is shown.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is the only item not set to OwnerDraw, so the provider does not paint it. It sits at
    ''' Index 9, last under MenuItem7 ("Tablas").
    ''' </summary>
    Friend WithEvents MenuItem60 As System.Windows.Forms.MenuItem
End Class
