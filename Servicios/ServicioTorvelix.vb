' Declares the per-instance state of the ServicioTorvelix form: DataTables that hold rows for its
' grids, a SqlDataReader, counters, flags and scratch values, plus the controls placed on the
' form. Option Strict Off lets that state be used with implicit narrowing conversions and late
' binding, while Option Explicit On still requires every variable to be declared. The VB alias
' keeps Microsoft.VisualBasic functions reachable as VB.Name, and the System.Math import lets its
' shared members be called unqualified. Because the class is Partial and derives from Form, every
' part of ServicioTorvelix reads and writes these same private fields on the one form instance.
Option Strict Off
Option Explicit On
Imports System
Imports VB = Microsoft.VisualBasic
Imports System.Data
Imports System.Data.DataTableReader
Imports System.Math
Partial Public Class ServicioTorvelix
	Inherits System.Windows.Forms.Form
	

	''' <summary>
	''' Two separate String fields, so a value stored in one never overwrites the other; both are
	''' Nothing until assigned.
	''' </summary>
	Private codSerieIndoor As String
	Private codSerieIndoorRet As String

    ''' <summary>
    ''' These DataTable fields start as Nothing, so each must be created or filled before rows are
    ''' added to it or it is bound to a grid; otherwise any member access raises
    ''' NullReferenceException.
    ''' </summary>
    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable
    Private dtDetalle As DataTable
    Private dtMaterial As DataTable
	Private dtEquiposRetirados As DataTable
	''' <summary>
	''' Long is 64-bit, so the Long fields here accept values beyond the Integer limit of
	''' 2,147,483,647.
	''' </summary>
	Private CodTecnicoDeposito As Long
	''' <summary>
	''' This is the only Public field declared here, so code outside the form can set or read it
	''' directly; it holds 0 until assigned.
	''' </summary>
	Public CODPRODUCTO As Long
	Private Linea_ESN As Long
	Private Color1 As String
	Private Color2 As String
    Private estadoDetalle As Integer
	''' <summary>
	''' A SqlDataReader is forward-only and keeps its connection busy until it is closed, so a
	''' reader kept in a field must be closed before another command runs on the same connection,
	''' unless multiple active result sets are enabled.
	''' </summary>
	Private dr As SqlClient.SqlDataReader
	''' <summary>
	''' Declared as a DataTable rather than a reader, so its rows can be read in any order and
	''' remain available after the connection closes.
	''' </summary>
	Private dr_materiales As DataTable
	Private linea As Integer
	''' <summary>
	''' Holds a DataRow between steps; a row created with NewRow belongs to its table's schema but
	''' is not in the table's Rows until it is added.
	''' </summary>
	Private newRow1 As DataRow
	''' <summary>
	''' A class-level counter is shared by every method of the form, so a nested loop that reuses it
	''' also moves the outer loop's position.
	''' </summary>
	Private i As Integer
	Private EXISTETARJETA As Integer
	Private canDecimales As Integer
	''' <summary>
	''' Decimal keeps amounts in exact base 10, so 0.1D + 0.2D equals 0.3D exactly, which Double
	''' does not guarantee.
	''' </summary>
	Private importe As Decimal
	''' <summary>
	''' Both flags start as False until some code sets them.
	''' </summary>
	Private actualizaDetalle As Boolean
	Private agregaDetalle As Boolean
	Private detIndoor As DataTable
    Private detIndoorRetirados As DataTable
	''' <summary>
	''' Five separate Integer state fields, all starting at 0; VB names are not case-sensitive, but
	''' each of these names differs from estadoDetalle by more than case.
	''' </summary>
	Private Estado As Integer
	Private EstadoDetalle7 As Integer
	Private EstadoDetalle1 As Integer
	Private EstadoDetalle2 As Integer
	Private EstadoDetalle3 As Integer
	Private CuatroPrimero As String
	Private CuatroUltimo As String
	''' <summary>
	''' These are fields rather than locals, so their values persist from one call to the next until
	''' they are overwritten.
	''' </summary>
	Private CantidadAux As Decimal
    Private CantidadAux1 As Decimal
    ''' <summary>
    ''' Typed as String while the quantities beside it are Decimal; with Option Strict Off, using it
    ''' in arithmetic converts it implicitly, and that conversion throws InvalidCastException when
    ''' the text is not numeric.
    ''' </summary>
    Private cantidadmaxima As String
	Private Linea_1 As Integer
	Private Linea_2 As Integer
	Private Linea_3 As Integer
	Private Linea_7 As Integer
	Private decimales As Integer
	Private INSTALACION As String
	Private CodDecodificador As Long
	
	''' <summary>
	''' WithEvents lets methods attach to these controls' events through Handles clauses; assigning
	''' a new object to such a field moves those handlers to the new object.
	''' </summary>
	Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TxtMoneda11 As TxtMoneda.TxtMoneda
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    ''' <summary>
    ''' DataGrid is the older Windows Forms grid, and it shows whatever DataTable or DataView is
    ''' assigned as its DataSource.
    ''' </summary>
    Friend WithEvents DGEquiposRetirados As System.Windows.Forms.DataGrid
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents txtfocus2 As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TxtMoneda13 As TxtMoneda.TxtMoneda
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents DgIndoorRetirado As System.Windows.Forms.DataGrid
    Friend WithEvents Button5 As System.Windows.Forms.Button
    ''' <summary>
    ''' A Long field declared among the controls; like the other value fields, it starts at 0.
    ''' </summary>
    Private CantidadEXTRA As Long
#Region " Código generado por el Diseñador de Windows Forms "

 
    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls declared inside the designer region are Friend, like those above it, so other code
    ''' in the same assembly can reach them.
    ''' </summary>
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ToolTip shows hover text only for the controls given text through its SetToolTip method.
    ''' </summary>
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents VOLCAR3 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar3 As System.Windows.Forms.PictureBox
    Friend WithEvents Volcar4 As System.Windows.Forms.PictureBox
    Friend WithEvents borrar4 As System.Windows.Forms.PictureBox
    Friend WithEvents cmddetalle As System.Windows.Forms.Button
    Friend WithEvents cmdmaterial As System.Windows.Forms.Button
    Friend WithEvents DgMaterial As System.Windows.Forms.DataGrid
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents dgIndoor As System.Windows.Forms.DataGrid
    Friend WithEvents pbEliminarIndoor As System.Windows.Forms.PictureBox
    Friend WithEvents pbAgregarIndoor As System.Windows.Forms.PictureBox
    Friend WithEvents cmdmostrarIndoor As System.Windows.Forms.Button
    Friend WithEvents Linea1 As System.Windows.Forms.Label
    Friend WithEvents Nuevo1 As System.Windows.Forms.PictureBox
    Friend WithEvents Volcar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Volcar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar2 As System.Windows.Forms.PictureBox
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents nuevo3 As System.Windows.Forms.PictureBox
    Friend WithEvents Nuevo2 As System.Windows.Forms.PictureBox
    Friend WithEvents nuevo4 As System.Windows.Forms.PictureBox
    Friend WithEvents LINEA7 As System.Windows.Forms.Label
    Friend WithEvents CODIGOLINEA As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents txtFocus As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda16 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda10 As TxtMoneda.TxtMoneda
    Friend WithEvents Label41 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each DateTimePicker exposes the date the user picks through its Value property as a
    ''' DateTime.
    ''' </summary>
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
#End Region
End Class
