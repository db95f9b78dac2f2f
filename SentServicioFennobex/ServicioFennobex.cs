/*
 * Saves, lists, deletes and imports rows of a service sheet in the SQL Server table
 * SERVICIOFENNOBEX. Insertar gives every row of a detail table the same new sheet number and
 * inserts the rows one by one inside one transaction. Eliminar removes a whole sheet, and the
 * DsRecorrer methods read sheet numbers or sheet rows back into reused DataTables. Importar reads
 * an Excel worksheet through OLE DB. All database methods share one connection, one command and
 * one transaction field. Each opens the connection through ser first and closes it in a finally
 * block, so calls on one instance must not overlap.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SentServicioFennobex
{
    public class ServicioFennobex
    {
        private Funcion.Funcion funcion;
        private SentAuditoria.Auditoria auditoria;
        /// <summary>
        /// Every database method calls Abrir on this object before it starts work and Cerrar in its
        /// finally block. Abrir sits outside each try, so a failure to open reaches the caller as
        /// an exception and does not become a false return.
        /// </summary>
        private BD.ABD ser;
        /// <summary>
        /// The same connection and command objects serve every call. Each method sets Connection,
        /// CommandText and, where needed, Transaction again before running anything.
        /// </summary>
        private SqlConnection sqlc;
        private SqlCommand cmd;
        /// <summary>
        /// Each write method replaces this field with its own transaction. The commit and rollback
        /// calls in that method refer to this field.
        /// </summary>
        private SqlTransaction myTrans;
        private string sql;
        /// <summary>
        /// Each DsRecorrerCodigo call clears this table and refills it in place, so a caller
        /// holding an earlier result sees it change.
        /// </summary>
        private DataTable dtCodigo;
        private DataTable dtDescripcion;
        public DataTable dtFennobex;
        private string Conformidad;
        /// <summary>
        /// TipoSolicitud, RESPONSABLE and fechaGestion keep the values of the last row Insertar
        /// handled. Eliminar's audit call reads them again, so it sees whatever the last insert
        /// left, or the defaults if no insert ran.
        /// </summary>
        private string TipoSolicitud;
        private string ESTADO;
        private string RESPONSABLE;
        private string NroSolicitud;
        private string NroCuenta;
        private string COSTOFIJO;
        private string CodServicio;
        private string CodServicioFennobex;
        private string NumServicioFennobex;
        private string NumServicio;
        private string codPlanilla;
        private string NULL;
        private DateTime fechaGestion;
        private SqlDataReader dr;
        private SqlDataAdapter da;
        private int i;

        public ServicioFennobex()
        {
            funcion = new Funcion.Funcion();
            auditoria = new SentAuditoria.Auditoria();
            ser = new BD.ABD();
            dtCodigo = new DataTable("CODIGO");
            dtDescripcion = new DataTable("DESCRIPCION");
            cmd = new SqlCommand();
            sqlc = new SqlConnection();
        }

        /// <summary>
        /// Inserts every row of DtDetalle as one sheet, all in one ReadCommitted transaction. The
        /// sheet number, the Torvelix check and the company go into the SQL text. Row values go in
        /// as parameters. One audit movement is recorded before the commit. The method returns true
        /// after the commit. On any failure it shows the exception, rolls back every row inserted
        /// so far and returns false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        public bool Insertar(DataTable DtDetalle, long codUsuario, long codEmpresa, DateTime FechaInicio,
            DateTime FechaCierre, long CodServicioTorvelix, string CodSucursal)
        {
            ser.Abrir(ref sqlc);
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarServicioFennobex");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;
            if (CodServicioTorvelix == 0L | (CodServicioTorvelix == 0) | Conversions.ToDouble("0") == CodServicioTorvelix)
            {
                CodServicioTorvelix = 0L;
            }

            bool InsertarServicioFennobexRet = default;
            try
            {
                long MAXIMO = 0L;
                sql = "";
                // UPDLOCK with HOLDLOCK keeps the range locked until this transaction ends.
                // Another Insertar running at the same time waits here instead of reading the same
                // maximum. Example: with a stored maximum of 7 the new sheet is 8. On an empty
                // table, ISNULL yields 0 and the sheet is 1.
                sql = "SELECT ISNULL(MAX(CODPLANILLAFENNOBEX),0) AS maximo FROM SERVICIOFENNOBEX WITH (UPDLOCK, HOLDLOCK)";
                cmd.CommandText = sql;
                dr = cmd.ExecuteReader();
                if (dr.HasRows)
                {
                    dr.Read();
                    MAXIMO = Conversions.ToLong(dr["MAXIMO"]);
                    MAXIMO = checked(MAXIMO + 1L);
                    sql = "";
                }
                else
                {
                    MAXIMO = 1L;
                }

                // The reader must be closed before the command runs anything else on this
                // connection.
                dr.Close();
                i = 0;
                {
                    // On an empty detail table this gives -1, so the loop body never runs. The
                    // audit call and the commit still happen, and the method returns true.
                    var loopTo = checked(DtDetalle.Rows.Count - 1);
                    for (i = 0; i <= loopTo; i++)
                    {
                        NroSolicitud = Convert.ToString(DtDetalle.Rows[i]["NumServicio"]);
                        TipoSolicitud = Convert.ToString(DtDetalle.Rows[i]["TipoSolicitud"]);
                        RESPONSABLE = Convert.ToString(DtDetalle.Rows[i]["RESPONSABLE"]);
                        NroCuenta = Convert.ToString(DtDetalle.Rows[i]["NroCuenta"]);
                        // A blank or whitespace-only account is stored as the text "0".
                        if (Operators.CompareString(NroCuenta.Trim(), "", false) == 0)
                        {
                            NroCuenta = Conversions.ToString(0);
                        }

                        ESTADO = Convert.ToString(DtDetalle.Rows[i]["ESTADO"]);
                        // This turns a comma-decimal number into dot-decimal text. Example:
                        // "1.234,50" loses its dot to become "1234,50", and the comma becomes a
                        // dot to give "1234.50". The value is bound as a string, so SQL Server
                        // converts it when it inserts it.
                        COSTOFIJO = Convert.ToString(DtDetalle.Rows[i]["COSTOFIJO"]);
                        COSTOFIJO = COSTOFIJO.Replace(".", "");
                        COSTOFIJO = COSTOFIJO.Replace(",", ".");
                        Conformidad = Convert.ToString(DtDetalle.Rows[i]["Conformidad"]);
                        // A value that cannot be read as a date throws here. The catch then rolls
                        // back the rows this call already inserted.
                        fechaGestion = Conversions.ToDate(DtDetalle.Rows[i]["fechaGestion"]);
                        // Only the first 80 characters are kept. A 95-character text keeps
                        // characters 1 to 80. Trim is applied later, when the parameter is bound,
                        // so the stored text can end up shorter than 80.
                        if (Conformidad.Length > 80)
                        {
                            Conformidad = Conformidad.Substring(0, 80);
                        }

                        if (ESTADO.Length > 150)
                        {
                            ESTADO = ESTADO.Substring(0, 150);
                        }

                        COSTOFIJO = Convert.ToString(DtDetalle.Rows[i]["COSTOFIJO"]);
                        COSTOFIJO = COSTOFIJO.Replace(".", "");
                        COSTOFIJO = COSTOFIJO.Replace(",", ".");
                        sql = "";
                        // Each ExecuteNonQuery sends this text as its own batch, so the variables
                        // are declared afresh for every row.
                        sql = "DECLARE @EXISTE INTEGER, @CODANTELL INTEGER, @FENNOBEX NUMERIC(9)";
                        // @FENNOBEX is recomputed for each row inside the batch. Each insert then
                        // takes the previous maximum plus one: with a maximum of 41, the first row
                        // gets 42 and the next gets 43.
                        sql = sql + "SET  @FENNOBEX = (SELECT ISNULL(MAX(CODSERVICIOFENNOBEX), 0) + 1 FROM SERVICIOFENNOBEX WITH (UPDLOCK, HOLDLOCK))";
                        sql = sql + "  BEGIN";
                        // In T-SQL an IF without BEGIN controls only the next statement, here the
                        // SELECT. When CodServicioTorvelix is not 0, @EXISTE stays NULL, and NULL =
                        // 0 is not true, so the ELSE branch sets @CODANTELL to NULL. When it is 0,
                        // a matching SERVICIOANTELL row for this service number and company
                        // supplies its highest CODSERVICIO. With no match, @CODANTELL is NULL.
                        sql = sql + "     IF " + Conversions.ToString(CodServicioTorvelix) + " = 0";
                        sql = sql + "        SELECT @EXISTE=ISNULL(MAX(CODSERVICIO),0) FROM SERVICIOANTELL";
                        sql = sql + "        WHERE NUMSERVICIO = @NUMSERVICIO AND CODEMPRESA = " + Conversions.ToString(codEmpresa) + " ";
                        sql = sql + "		IF @EXISTE = 0 ";
                        sql = sql + "			BEGIN ";
                        sql = sql + "				SET  @CODANTELL = NULL";
                        sql = sql + "			END";
                        sql = sql + "        ELSE ";
                        sql = sql + "			BEGIN ";
                        sql = sql + "				SET @CODANTELL= @EXISTE ";
                        sql = sql + "			END ";
                        sql = sql + "	 END ";
                        // The sheet number MAXIMO is written into the text and is the same for
                        // every row of this call. CODSERVICIO takes @CODANTELL. COSTOESPECIAL
                        // through VARIABLECALIDAD get fixed zeros, with an empty string for
                        // PAGABLE. FECGRA is the server's current time.
                        sql = sql + "INSERT INTO SERVICIOFENNOBEX" + "(CODPLANILLAFENNOBEX," + "CODSERVICIO, " + "CODSERVICIOFENNOBEX, " + "NUMSERVICIO," + "CONFORMIDAD, " + "FECHAGESTION, " + "TIPOSOLICITUD, " + "NROCUENTA, " + "ESTADO, " + "COSTOFIJO, " + "COSTOESPECIAL, " + "MATERIALBASICO, " + "MATERIALADICIONAL, " + "VIATICOS, " + "PAGABLE, " + "VARIABLETIEMPO, " + "VARIABLECALIDAD," + "FECHACIERRE," + "RESPONSABLE, " + "FECHAINICIO," + "CODUSUARIO," + "CODEMPRESA," + "FECGRA) " + "VALUES(" + Conversions.ToString(MAXIMO) + ",@CODANTELL, " + "@FENNOBEX," + "@NUMSERVICIO," + " @CONFORMIDAD, " + "@FECHAGESTION, " + "@TIPOSOLICITUD, " + " @NROCUENTA, " + "@ESTADO, " + "@COSTOFIJO, 0 ,0 ,0 , 0, '',0 ,0 ," + "@FECHACIERRE, " + " @RESPONSABLE, " + "@FECHAINICIO, " + Conversions.ToString(codUsuario) + "," + Conversions.ToString(codEmpresa) + ", GETDATE())";
                        // On the last row only, the full batch text is written to LOCO.TXT in the
                        // user's temp folder. Output mode replaces any earlier content of that
                        // file.
                        if (i == loopTo)
                        {
                            FileSystem.FileOpen(1, System.IO.Path.Combine(System.IO.Path.GetTempPath(), "LOCO.TXT"), OpenMode.Output, OpenAccess.Write, OpenShare.Default);
                            FileSystem.WriteLine(1, sql);
                            FileSystem.FileClose(1);
                        }
                        cmd.CommandText = sql;
                        // The command is reused for every row. Without this clear, the previous
                        // row's parameters would stay and the same names would be added twice.
                        cmd.Parameters.Clear();
                        // A null service number is bound as an empty string, so the SERVICIOANTELL
                        // lookup compares against "" rather than NULL.
                        cmd.Parameters.AddWithValue("@NUMSERVICIO", NroSolicitud ?? "");
                        cmd.Parameters.AddWithValue("@CONFORMIDAD", Conformidad.Trim());
                        cmd.Parameters.AddWithValue("@TIPOSOLICITUD", TipoSolicitud.Trim());
                        cmd.Parameters.AddWithValue("@NROCUENTA", NroCuenta);
                        cmd.Parameters.AddWithValue("@ESTADO", ESTADO.Trim());
                        cmd.Parameters.AddWithValue("@COSTOFIJO", COSTOFIJO);
                        cmd.Parameters.AddWithValue("@RESPONSABLE", RESPONSABLE.Trim());
                        cmd.Parameters.AddWithValue("@FECHAGESTION", fechaGestion);
                        cmd.Parameters.AddWithValue("@FECHACIERRE", FechaCierre);
                        cmd.Parameters.AddWithValue("@FECHAINICIO", FechaInicio);
                        cmd.ExecuteNonQuery();
                        cmd.Parameters.Clear();
                    }
                }

                // The audit takes the request type and the responsible person from the last row
                // processed. It receives the shared command, which still carries the open
                // transaction, and runs before the commit.
                auditoria.InsertarMovimiento("ServicioFennobex", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), TipoSolicitud + "  Verificado por = " + RESPONSABLE, NumServicio, "", "", "", Conversions.ToString(fechaGestion), Conversions.ToString(FechaCierre), "", "", "", Conversions.ToByte(1), Conversions.ToByte(0), Conversions.ToByte(0), codUsuario, codEmpresa, cmd);
                myTrans.Commit();
                InsertarServicioFennobexRet = true;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception Ex = ex;
                Interaction.MsgBox(Ex.ToString(), MsgBoxStyle.OkOnly, null);
                try
                {
                    // Rollback is given the name the transaction was started with, so it undoes
                    // everything done since BeginTransaction. The exception message is shown again
                    // after it.
                    myTrans.Rollback("InsertarServicioFennobex");
                    Interaction.MsgBox(Ex.ToString(), MsgBoxStyle.OkOnly, null);
                }
                catch (Exception ex2)
                {
                    ProjectData.SetProjectError(ex2);
                    Exception ex3 = ex2;
                    // If the rollback itself fails while the transaction still has a connection,
                    // the method shows that error and returns false at once. The finally block
                    // still runs and closes the connection.
                    if (myTrans.Connection != null)
                    {
                        Interaction.MsgBox(ex3.ToString(), MsgBoxStyle.OkOnly, null);
                        InsertarServicioFennobexRet = false;
                        ProjectData.ClearProjectError();
                        return InsertarServicioFennobexRet;
                    }

                    ProjectData.ClearProjectError();
                }

                InsertarServicioFennobexRet = false;
                ProjectData.ClearProjectError();
            }
            finally
            {
                cmd.Parameters.Clear();
                ser.Cerrar(ref sqlc);
            }

            return InsertarServicioFennobexRet;
        }

        /// <summary>
        /// Opens a connection and a transaction, then commits without running any statement. The
        /// method returns true whenever the open and the commit succeed. None of its parameters are
        /// read.
        /// </summary>
        public bool Modificar(long codPlanilla, DataTable Detalle, long codUsuario, long codEmpresa,
            DateTime FechaInicio, DateTime FechaCierre, long CodServicioTorvelix)
        {
            ser.Abrir(ref sqlc);
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarServicioFennobex");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;
            bool ModificarServicioFennobexRet = default;
            try
            {
                sql = "";
                myTrans.Commit();
                ModificarServicioFennobexRet = true;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception Ex = ex;
                try
                {
                    // This is reached only if the commit throws. The rollback uses the same
                    // transaction name that was given to BeginTransaction.
                    myTrans.Rollback("ModificarServicioFennobex");
                    Interaction.MsgBox(Ex.ToString(), MsgBoxStyle.OkOnly, null);
                }
                catch (Exception ex2)
                {
                    ProjectData.SetProjectError(ex2);
                    Exception ex3 = ex2;
                    if (myTrans.Connection != null)
                    {
                        Interaction.MsgBox(ex3.ToString(), MsgBoxStyle.OkOnly, null);
                        ModificarServicioFennobexRet = false;
                        ProjectData.ClearProjectError();
                        return ModificarServicioFennobexRet;
                    }

                    ProjectData.ClearProjectError();
                }

                ModificarServicioFennobexRet = false;
                ProjectData.ClearProjectError();
            }
            finally
            {
                cmd.Parameters.Clear();
                ser.Cerrar(ref sqlc);
            }

            return ModificarServicioFennobexRet;
        }

        /// <summary>
        /// Deletes one sheet and records one audit movement in the same transaction. It returns
        /// true after the commit and false after a rolled-back failure. Unlike Insertar, its catch
        /// shows no message. Of the parameters, only codigo, FechaCierre, codUsuario, codEmpresa
        /// and codSucursal are used.
        /// </summary>
        public bool Eliminar(long codigo, string FechaCierre, string FechaInicio, long codservicio, DataTable detalle,
            long codUsuario, long codEmpresa, long codSucursal)
        {
            ser.Abrir(ref sqlc);
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarServicioFennobex");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;
            bool EliminarServicioFennobexRet = default;
            try
            {
                sql = "";
                // This removes every row of the sheet at once, since all rows inserted by one
                // Insertar call share the same CODPLANILLAFENNOBEX.
                sql = "DELETE FROM SERVICIOFENNOBEX WHERE CODPLANILLAFENNOBEX = " + Conversions.ToString(codigo) + " ";
                cmd.CommandText = sql;
                cmd.ExecuteNonQuery();
                // The request type, responsible person and management date come from the fields
                // the last Insertar on this instance left behind. The flag bytes are passed in a
                // different order from Insertar's audit call.
                auditoria.InsertarMovimiento("ServicioFennobex", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Conversions.ToString(codSucursal), codEmpresa), TipoSolicitud + "  Verificado por = " + RESPONSABLE, NumServicio, "", "", "", Conversions.ToString(fechaGestion), FechaCierre, "", "", "", Conversions.ToByte(0), Conversions.ToByte(0), Conversions.ToByte(1), codUsuario, codEmpresa, cmd);
                myTrans.Commit();
                EliminarServicioFennobexRet = true;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception Ex = ex;
                try
                {
                    // If the rollback fails, the outcome is false either way. The connection check
                    // only decides whether the method returns from inside the inner catch or after
                    // it.
                    myTrans.Rollback("EliminarServicioFennobex");
                }
                catch (Exception ex2)
                {
                    ProjectData.SetProjectError(ex2);
                    if (myTrans.Connection != null)
                    {
                        EliminarServicioFennobexRet = false;
                        ProjectData.ClearProjectError();
                        return EliminarServicioFennobexRet;
                    }

                    ProjectData.ClearProjectError();
                }

                EliminarServicioFennobexRet = false;
                ProjectData.ClearProjectError();
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }

            return EliminarServicioFennobexRet;
        }

        /// <summary>
        /// The argument is matched against CODEMPRESA. GROUP BY returns each sheet number of that
        /// company once, even when the sheet has many rows.
        /// </summary>
        public DataTable DsRecorrerCodigo(long codigo)
        {
            dtCodigo.Rows.Clear();
            ser.Abrir(ref sqlc);
            da = new SqlDataAdapter();
            sql = "";
            sql = "SELECT CODPLANILLAFENNOBEX FROM SERVICIOFENNOBEX " + "WHERE CODEMPRESA = " + Conversions.ToString(codigo) + " " + "GROUP BY CODPLANILLAFENNOBEX";
            try
            {
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                da = new SqlDataAdapter(cmd);
                // If the query fails, the message box is shown and the table goes back cleared,
                // with no rows.
                da.Fill(dtCodigo);
                return dtCodigo;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception Ex = ex;
                Interaction.MsgBox(Ex.ToString(), MsgBoxStyle.OkOnly, null);
                ProjectData.ClearProjectError();
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }

            return dtCodigo;
        }

        /// <summary>
        /// Returns every row of one sheet together with the service number of its linked
        /// SERVICIOANTELL row. The LEFT OUTER JOIN keeps rows whose CODSERVICIO is NULL. For those
        /// rows, CODSERVICIO and NUMSERVICIOANTELL come back as 0.
        /// </summary>
        public DataTable DsRecorrerDescripcion(long codigo)
        {
            dtDescripcion.Rows.Clear();
            ser.Abrir(ref sqlc);
            sql = "";
            // Style 103 formats the three dates as day/month/year text. The caller therefore
            // receives strings, not DateTime values, in those columns.
            sql = " SELECT RTRIM(ST.CODSERVICIOFENNOBEX) AS CodServicioFennobex, " + " RTRIM(ST.CODPLANILLAFENNOBEX) AS CODPLANILLAFENNOBEX, " + " RTRIM(ST.NUMSERVICIO) AS NUMSERVICIO, " + " RTRIM(ST.CONFORMIDAD) AS CONFORMIDAD, " + " RTRIM(ST.TIPOSOLICITUD) AS TIPOSOLICITUD, " + " RTRIM(ST.NROCUENTA) AS NROCUENTA, " + " RTRIM(ST.ESTADO) AS ESTADO, " + " ISNULL(ST.COSTOFIJO, 0)AS COSTOFIJO, " + " RTRIM(ST.RESPONSABLE) AS RESPONSABLE, " + " CONVERT(VARCHAR(10), ST.FECHAGESTION, 103) AS FECHAGESTION, " + " CONVERT(VARCHAR(10), ST.FECHACIERRE, 103) AS FECHACIERRE, " + " CONVERT(VARCHAR(10), ST.FECHAINICIO, 103) AS FECHAINICIO, " + " ISNULL(RTRIM(ST.CODSERVICIO),0) AS CODSERVICIO, " + " ISNULL(RTRIM(SA.NUMSERVICIO),0) AS NUMSERVICIOANTELL " + " FROM SERVICIOFENNOBEX ST " + " LEFT OUTER JOIN SERVICIOANTELL SA ON SA.CODSERVICIO = ST.CODSERVICIO" + " WHERE ST.CODPLANILLAFENNOBEX = " + Conversions.ToString(codigo);
            try
            {
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                da = new SqlDataAdapter(cmd);
                // Both description methods fill the same table. Fill reuses the columns that
                // already exist and matches them by name, and only the rows are cleared between
                // calls.
                da.Fill(dtDescripcion);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);
                ProjectData.ClearProjectError();
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }

            return dtDescripcion;
        }

        /// <summary>
        /// Works like DsRecorrerDescripcion but keeps only the rows of the sheet whose NUMSERVICIO
        /// equals NumeroServ. A null service number is compared as an empty string.
        /// </summary>
        public DataTable DsRecorrerDescripcion2(long codigo, string NumeroServ)
        {
            dtDescripcion.Rows.Clear();
            ser.Abrir(ref sqlc);
            sql = "";
            sql = " SELECT RTRIM(ST.CODSERVICIOFENNOBEX) AS CodServicioFennobex, " + " RTRIM(ST.CODPLANILLAFENNOBEX) AS CODPLANILLAFENNOBEX, " + " RTRIM(ST.NUMSERVICIO) AS NUMSERVICIO, " + " RTRIM(ST.CONFORMIDAD) AS CONFORMIDAD, " + " RTRIM(ST.TIPOSOLICITUD) AS TIPOSOLICITUD, " + " RTRIM(ST.NROCUENTA) AS NROCUENTA, " + " RTRIM(ST.ESTADO) AS ESTADO, " + " ISNULL(ST.COSTOFIJO, 0)AS COSTOFIJO, " + " RTRIM(ST.RESPONSABLE) AS RESPONSABLE, " + " CONVERT(VARCHAR(10), ST.FECHAGESTION, 103) AS FECHAGESTION, " + " CONVERT(VARCHAR(10), ST.FECHACIERRE, 103) AS FECHACIERRE, " + " CONVERT(VARCHAR(10), ST.FECHAINICIO, 103) AS FECHAINICIO, " + " ISNULL(RTRIM(ST.CODSERVICIO),0) AS CODSERVICIO, " + " ISNULL(RTRIM(SA.NUMSERVICIO),0) AS NUMSERVICIOANTELL " + " FROM SERVICIOFENNOBEX ST " + " LEFT OUTER JOIN SERVICIOANTELL SA ON SA.CODSERVICIO = ST.CODSERVICIO" + " WHERE ST.CODPLANILLAFENNOBEX = " + Conversions.ToString(codigo) + " AND ST.NUMSERVICIO = @NUMSERVICIO ";
            try
            {
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                cmd.Parameters.AddWithValue("@NUMSERVICIO", NumeroServ ?? "");
                da = new SqlDataAdapter(cmd);
                da.Fill(dtDescripcion);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);
                ProjectData.ClearProjectError();
            }
            finally
            {
                // The parameter is cleared here so that later commands on the shared command
                // object do not carry @NUMSERVICIO along.
                cmd.Parameters.Clear();
                ser.Cerrar(ref sqlc);
            }

            return dtDescripcion;
        }


        /// <summary>
        /// Reads every row of one worksheet through the ACE OLE DB provider. HDR=YES makes the
        /// sheet's first row supply the column names. The result is null if the workbook is
        /// missing, and an empty table if the read fails.
        /// </summary>
        public DataTable Importar(string Libro, string Hoja, string Rango)
        {
            DataTable ImportarRet = default;
            string connstr = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + Libro + ";Extended Properties=\"Excel 12.0 Xml;HDR=YES;\"";
            var conn = new OleDbConnection(connstr);
            try
            {
                // If the file check itself throws, the exception is swallowed and the method still
                // tries to read the sheet.
                if (System.IO.File.Exists(Libro))
                {
                }
                else
                {
                    Interaction.MsgBox("No se encontró el Libro: " + Libro, MsgBoxStyle.Critical, "Ruta no válida");
                    return ImportarRet;
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception Ex = ex;
                ProjectData.ClearProjectError();
            }

            // The sheet name is wrapped as [name$], the form the Excel provider expects for a
            // whole worksheet. Fill opens the closed connection itself and closes it again when it
            // is done.
            var adaptador = new OleDbDataAdapter("Select *  From [" + Hoja + "$]", conn);
            var tabla = new DataTable();
            try
            {
                adaptador.Fill(tabla);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception Ex = ex;
                Interaction.MsgBox("Error.... Verifique el Ubicación del Archivo y el Nombre de la Hoja... " + "\r\n" + "De lo Contrario comuniquese con el Administrador del Sistema..", MsgBoxStyle.Critical, "Ingreso Producto por Planilla");
                ProjectData.ClearProjectError();
            }

            // On a read failure the message is shown and the empty table created above is
            // returned, not null.
            ImportarRet = tabla;
            return ImportarRet;
        }
    }
}
