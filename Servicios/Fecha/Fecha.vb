Imports System.Globalization


Namespace Global.Fecha

    ''' <summary>
    ''' Text box for a date. The text is read as a date of the current culture (the forms write
    ''' Now.ToShortDateString into it); FechaCadena gives it as dd/MM/yyyy for the SQL of the
    ''' forms, or "" when the box holds no valid date.
    ''' </summary>
    Public Class Fecha
        Inherits TextBox

        Private mFechaDate As Date

        ''' <summary>
        ''' The date of the text as dd/MM/yyyy; "" when the text is empty or no date.
        ''' </summary>
        Public ReadOnly Property FechaCadena() As String
            Get
                Dim d As Date
                If Date.TryParse(Text, d) Then
                    Return d.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                End If
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' The date of the text; while the text holds no date, the value last assigned.
        ''' </summary>
        Public Property FechaDate() As Date
            Get
                Dim d As Date
                If Date.TryParse(Text, d) Then Return d.Date
                Return mFechaDate
            End Get
            Set(ByVal value As Date)
                mFechaDate = value
            End Set
        End Property

        ''' <summary>
        ''' The message for the user when the text is not a valid date; "" when it is empty or a
        ''' valid date.
        ''' </summary>
        Public ReadOnly Property Mensaje() As String
            Get
                Dim d As Date
                If Text.Trim = "" OrElse Date.TryParse(Text, d) Then Return ""
                Return "La fecha ingresada no es válida. Favor Verifique...."
            End Get
        End Property

    End Class

End Namespace
