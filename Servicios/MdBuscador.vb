Module MdBuscador

    ''' <summary>
    ''' Module-level results shared by every caller. Each call to Buscar_Tabla overwrites them, so
    ''' read them right after the call returns.
    ''' </summary>
    Public Campo_clave_tablas As String
    Public Campo_numero_tablas As String
    Public Campo_descripcion_tablas As String

    Public Campo1_clave As String
    Public Campo2_clave As String
    Public Campo3_clave As String
    Public Campo4_clave As String

    ''' <summary>
    ''' Permite buscar en una tabla 
    ''' </summary>
    ''' <param name="nombre_tabla">Nombre de la tabla donde se buscara</param>
    ''' <param name="nombre_campo_descripcion">Campo de descripcion</param>
    ''' <param name="nombre_campo_codigo">Campo con el codigo</param>
    ''' <param name="sentencia_where">parte de sentencia sql; utilizar si se quiere seleccionar registros especificos en la tabla; empezar con "AND" el primer campo sino la consulta sera erronea y no traera ningun registro; ej. "And nombre_campo_descripcion like '<bprefix>%'"</param>
    Sub Buscar_Tabla(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal Titulo_Buscador As String = "", Optional ByVal sentencia_where As String = "", Optional ByVal group_by As String = "", Optional ByVal having As String = "", Optional ByVal opCampo1 As String = "", Optional ByVal opCampo1Text As String = "", Optional ByVal opCampo2 As String = "", Optional ByVal opCampo2Text As String = "", Optional ByVal opCampo3 As String = "", Optional ByVal opCampo3Text As String = "", Optional ByVal opCampo4 As String = "", Optional ByVal opCampo4Text As String = "", Optional ByVal PrimerasPalabras As String = "")
        Dim busc As New BuscadoresGrilla

        ' These String fields get the Integer 0, which converts to "0". After a cancelled or
        ' closed dialog they read "0", not an empty string.
        Campo_clave_tablas = 0
        Campo_numero_tablas = 0
        Campo_descripcion_tablas = 0

        Campo1_clave = 0
        Campo2_clave = 0
        Campo3_clave = 0
        Campo4_clave = 0

        ' These are overwritten on every call, so they always describe the most recent search.
        Principal.CodigoBus = nombre_campo_codigo
        Principal.NumCodigoBus = nombre_campo_numcodigo
        Principal.DescripcionBus = nombre_campo_descripcion
        Principal.NombretablaBus = nombre_tabla

        busc.Titulo_Buscador = Titulo_Buscador
        busc.sentencia_where = sentencia_where
        busc.group_by = group_by
        busc.having = having

        busc.opCampo1 = opCampo1
        busc.opCampo2 = opCampo2
        busc.opCampo3 = opCampo3
        busc.opCampo4 = opCampo4

        busc.opCampo1Text = opCampo1Text
        busc.opCampo2Text = opCampo2Text
        busc.opCampo3Text = opCampo3Text
        busc.opCampo4Text = opCampo4Text

        busc.PrimerasPalabras = PrimerasPalabras

        busc.ShowDialog()

        ' Only an OK result copies the chosen record. Any other close leaves the "0" values set
        ' above.
        If busc.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim p As parametros
            p = busc.ResultadoBusqueda

            Campo_clave_tablas = p.CodigoBuscar
            Campo_numero_tablas = p.NumeroBuscar
            Campo_descripcion_tablas = p.DescripcionBuscar

            Campo1_clave = p.Campo1
            Campo2_clave = p.Campo2
            Campo3_clave = p.Campo3
            Campo4_clave = p.Campo4


        End If

        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        busc.Dispose()

    End Sub
End Module
