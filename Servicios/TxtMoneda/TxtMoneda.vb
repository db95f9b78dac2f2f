Imports System.ComponentModel
Imports System.Globalization


Namespace Global.TxtMoneda

    ''' <summary>
    ''' Text box for an amount. TextoSQL shows a value with TxtMonedaDecimales decimals;
    ''' TxtMonedaBase gives the amount of the text in the form SQL takes (point for decimals, no
    ''' thousands separator), "0" when the text is no number.
    ''' </summary>
    Public Class TxtMoneda
        Inherits TextBox

        Private mDecimales As Integer

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New()
            container.Add(Me)
        End Sub

        Public Property TxtMonedaDecimales() As Integer
            Get
                Return mDecimales
            End Get
            Set(ByVal value As Integer)
                mDecimales = value
            End Set
        End Property

        Public Property TxtMonedaBase() As String
            Get
                If IsNumeric(Text) Then Return CDec(Text).ToString(CultureInfo.InvariantCulture)
                Return "0"
            End Get
            Set(ByVal value As String)
                TextoSQL(value)
            End Set
        End Property

        ''' <summary>
        ''' Only what an amount is typed with is taken: digits, the decimal and thousands separators
        ''' of the regional settings, a minus sign, and Backspace and Enter, which the forms use.
        ''' </summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            Dim formato As NumberFormatInfo = CultureInfo.CurrentCulture.NumberFormat
            If Not Char.IsDigit(e.KeyChar) AndAlso InStr(formato.NumberDecimalSeparator & formato.NumberGroupSeparator & formato.NegativeSign & vbBack & vbCr, e.KeyChar) = 0 Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub

        ''' <summary>
        ''' Shows valor (a number, or its text) with TxtMonedaDecimales decimals; anything that is
        ''' no number (Nothing, DBNull, "") leaves the box empty. A text as SQL writes a number
        ''' (RTRIM of a NUMERIC column: "25000.00") is read with its point for decimals; a point
        ''' followed by three digits ("7.300") is the user's thousands separator.
        ''' </summary>
        Public Sub TextoSQL(ByVal valor As Object)
            If TypeOf valor Is String AndAlso System.Text.RegularExpressions.Regex.IsMatch(CStr(valor).Trim, "^-?\d+\.(\d{1,2}|\d{4,})$") Then
                valor = Decimal.Parse(CStr(valor).Trim, CultureInfo.InvariantCulture)
            End If
            If valor Is Nothing OrElse IsDBNull(valor) OrElse Not IsNumeric(valor) Then
                Text = ""
            Else
                Text = FormatNumber(CDec(valor), mDecimales)
            End If
        End Sub

    End Class

End Namespace
