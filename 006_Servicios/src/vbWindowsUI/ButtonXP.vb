Imports Servicios
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.ControlPaint


Namespace Global.vbWindowsUI

#Region " FlatLabel "

#End Region

#Region " FlatButton "

#End Region

#Region " FlatColorChooser "

#End Region

#Region " LabelProgresBar "

#End Region

#Region " FlatRadioButton "

#End Region


End Namespace
