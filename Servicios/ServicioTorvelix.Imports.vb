Imports Funcion.Funciones
Imports Funcion.Globales
Imports Funcion.Multiples
Imports Funcion.WinSock
Imports BD.BD
Imports Reportes.ReportesTorvelix
Imports System.Data.SqlClient

Partial Public Class ServicioTorvelix
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

#End Region


End Class
