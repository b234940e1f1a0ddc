// ServiciosBW.DoImport, moved whole from ServiciosBW.Ftp.cs; it stays out of the build (see JaldaVan.csproj).
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Xml;
using Comunes;
using SylaVel;
using System.Net;
using System.Threading.Tasks;


using System.Net.Mail;
using System.Data;

namespace JaldaVan
{
    public partial class ServiciosBW : IDisposable
    {
        public async Task DoImport(string sPath, string Tarea)
        {

            int nProcComp = 0;
            int nProcDetComp = 0;
            int nRen = 0;
            string sErr = "";
            DirectoryInfo d;
            FileInfo[] fis;
            string sFileName;
            string sFileDestino;

            string pathOK = Path.Combine(sPath, ARCH_CARGA);
            string pathERR = Path.Combine(sPath, ARCH_ERROR);

            if (!string.IsNullOrEmpty(sPath))
            {

                Dictionary<string, string> _tags = GetTagsImport();

                PreImportacion pre = new PreImportacion(Ent);
                pre.DeleteArch(pathOK);
                pre.CreateArch(pathOK);

                d = new DirectoryInfo(sPath);
                fis = d.GetFiles();
                if (fis.Length > 0)
                {
                    nRen = 0;
                    foreach (FileInfo fi in fis)
                    {
                        sFileName = fi.Name;
                        sFileDestino = "";
                        try
                        {


                            pre.Files.Add(sFileName, sFileName);

                            nRen++;
                            UpdateTarea(Entorno.TipoBarraProgreso.MiCarga, currentTarea, string.Format("Leyendo {0} de {1} archivos: " + sFileName, nRen.ToString(), fis.Length), ARCH_LOG, false, (100 * nRen) / fis.Length);
                            string sCBTE = "";
                            string sCOD = BE_Tablas.Articulos.CODIGOStd(Ent);
                            XmlDocument xMLDoc = new System.Xml.XmlDocument();
                            xMLDoc.XmlResolver = null;
                            xMLDoc.Load(fi.FullName);

                            string sCAI = "", sCAE = "", sVENCIMIENTO = "";
                            // ENCABEZADO
                            XmlNodeList xmlNodoEncab = xMLDoc.FirstChild.SelectNodes(TAG_COMPROBANTE);
                            foreach (XmlNode nodo in xmlNodoEncab)
                            {
                                AppComprobantes comprob = new AppComprobantes(Ent);

                                sCBTE = BE_Comprobantes.Comprobantes.ComprobanteCBTE(Ent, Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.Val(nodo.SelectSingleNode(TAG_COMPROBANTE).InnerText)));

                                ErpDocumento erp = new ErpDocumento(Ent);

                                if (!erp.WaPion(sCBTE, sFileName, "", out _))
                                {
                                    string sComp = cSTR(nodo.SelectSingleNode(TAG_COMPROBANTE));
                                    // A header whose comprobante tag is empty or numeric zero
                                    // takes this branch. COMPROB_ is then forced to 2 and the
                                    // lookup runs on NCOMPRO_, so the number read from the file
                                    // only picks the record.
                                    if (nodo.SelectSingleNode(TAG_COMPROBANTE).IsEmpty || (!string.IsNullOrEmpty(sComp) && FuncionesComunes.IsNumeric(sComp) && FuncionesComunes.Val(sComp) == 0))
                                    {
                                        AppComprobantes cbtes = new AppComprobantes(Ent);
                                        cbtes.Clear();
                                        cbtes.COMPROB_ = 2;
                                        cbtes.NCOMPRO_ = (uint)FuncionesComunes.Val(sComp);
                                        AppTipoDocumentos.Tipos TT = new AppTipoDocumentos.Tipos();
                                        TT.TIPODOCU_ = 2;
                                        TT.CODIGO_ = "";
                                        short Letr = 1;
                                        if (cbtes.Find())
                                        {
                                            if (!cbtes.CONTABI_.GetValueOrDefault())
                                            {
                                                TT.NROCBTE_ = (long)cbtes.NROCBTE_;
                                                Letr = cbtes.LETRA_;
                                            }
                                        }
                                        // TIPODOCU_ was set to 2 just above, so this test is false
                                        // as the code stands and the numbering pass below is
                                        // skipped. Only the final reformat of sComp at the end of
                                        // the branch would run if it were true.
                                        if (TT.TIPODOCU_ == 1 || TT.TIPODOCU_ == 6)
                                        {
                                            // When CodigosParaLetra returns true, the number
                                            // already in TT is kept and nothing is added or
                                            // marked.
                                            if (comprob.CodigosParaLetra(Letr, ref TT))
                                            {
                                            }
                                            else
                                            {
                                                // NROCBTE_ is reset to zero before
                                                // GetNextComprobante, so TT holds the next free
                                                // number rather than the one loaded from the record.
                                                TT.NROCBTE_ = 0;
                                                comprob.GetNextComprobante(ref TT);
                                                // si los movimientos no estan pion agrego pion
                                                if (TT.NROCBTE_ == FuncionesComunes.Val(sComp))
                                                {
                                                    DataTable t;
                                                    if (TT.CODIGO_ != "" && comprob.GetTC(TT.CODIGO_, TT.NROCBTE_, out t))
                                                    {
                                                        foreach (DataRow r in t.Rows)
                                                        {
                                                            Int64 tCBTE = Comunes.FuncionesComunes.Val(r[0]);
                                                            int tSER = Comunes.FuncionesComunes.Val(r[1]);
                                                            string tLET = Comunes.FuncionesComunes.NNString(r[2]);
                                                            // An empty letter or "E" means a sales header. Any
                                                            // other letter means a purchase header, and that
                                                            // header table is used for the ASIENT_ lookup.
                                                            string sTabla = Comunes.FuncionesComunes.IIf(tLET == "" || tLET == "E", "CABVENTAS", "CABCOMPRAS");

                                                            if (comprob.PionPLUScbte(tCBTE, tSER, tLET, false))
                                                            {
                                                                nProcComp++;
                                                                // Quotes in the text values are doubled because they
                                                                // are built into the SQL string. The numbers go in
                                                                // as they are.
                                                                Ent.DB.ExecuteDMLNonQuery(string.Format("update DETMOVSTOCK set DOCUMEN_='{0}' where ASIENT_ in (select ASIENT_ from {1} where NROCBTE_={2} and NROSER_={3} and LETGUI_='{4}')", sCBTE.Replace("'", "''"), sTabla, tCBTE, tSER, tLET.Replace("'", "''")));
                                                                nProcDetComp++;
                                                            }
                                                        }
                                                    }
                                                }
                                                else
                                                    if (TT.NROCBTE_ < FuncionesComunes.Val(sComp))
                                                {
                                                    SylaVel.Tablas TAB = new SylaVel.Tablas(Ent, comprob.sSchema + ".CUENTAS");
                                                    while (TT.NROCBTE_ < FuncionesComunes.Val(sComp))
                                                    {
                                                        TAB.Clear();
                                                        TAB.CODIGO_ = comprob.CODCUENTAS;
                                                        // The first added row opens the schema transaction.
                                                        // The rollback in the error branch and the forced
                                                        // rollback in the catch both undo that work.
                                                        if (comprob.SchemaTR.Transactions.Count == 0)
                                                        {
                                                            comprob.SchemaTR.StartTransaction();
                                                        }
                                                        TAB.Agregar();
                                                        TT.NROCBTE_ = TT.NROCBTE_ + 1;
                                                        comprob.GetNextComprobante(ref TT);
                                                    };
                                                    TAB = null;
                                                    // After the gap is filled, the number is set back to
                                                    // the one asked for and then marked with PionerCbte.
                                                    TT.NROCBTE_ = FuncionesComunes.Val(sComp);
                                                    comprob.PionerCbte(TT.CODIGO_, TT.NROCBTE_, 1);

                                                    DataTable t;
                                                    if (TT.CODIGO_ != "" && comprob.GetTC(TT.CODIGO_, TT.NROCBTE_, out t))
                                                    {
                                                        foreach (DataRow r in t.Rows)
                                                        {
                                                            Int64 tCBTE = Comunes.FuncionesComunes.Val(r[0]);
                                                            int tSER = Comunes.FuncionesComunes.Val(r[1]);
                                                            string tLET = Comunes.FuncionesComunes.NNString(r[2]);
                                                            string sTabla = Comunes.FuncionesComunes.IIf(tLET == "" || tLET == "E", "CABVENTAS", "CABCOMPRAS");

                                                            if (comprob.PionPLUScbte(tCBTE, tSER, tLET, false))
                                                            {
                                                                nProcComp++;

                                                                Ent.DB.ExecuteDMLNonQuery(string.Format("update DETMOVSTOCK set DOCUMEN_='{0}' where ASIENT_ in (select ASIENT_ from {1} where NROCBTE_={2} and NROSER_={3} and LETGUI_='{4}')", sCBTE.Replace("'", "''"), sTabla, tCBTE, tSER, tLET.Replace("'", "''")));
                                                                nProcDetComp++;
                                                            }
                                                        }
                                                    }
                                                }
                                                else
                                                {
                                                    // ERROR FATAL: se pide un numero menor al ultimo (se intenta hacer un agujero)
                                                    if (!FuncionesComunes.Equis(Ent, "CONTINUAR"))
                                                    {
                                                        // Any text in sErr sends the file to the error
                                                        // folder further down. sErr is never cleared between
                                                        // files, so after one failure every later file in
                                                        // the same run goes to the error folder as well.
                                                        sErr += "No se procesa comprobante (se intenta hacer un agujero): " + sComp + "\r\n";
                                                        // aborta
                                                        comprob.SchemaTR.Rollback();
                                                        // This break leaves only the header loop. The detail
                                                        // rows of the file are still written to the staging
                                                        // file.
                                                        break;
                                                    }
                                                }
                                            }
                                            // Builds the displayed number from letter, point of
                                            // sale and number, each padded with MaskNumber to
                                            // NRODIGITOS. sComp is not read again after this
                                            // point.
                                            sComp = TT.LETRA_ + FuncionesComunes.MaskNumber(TT.PREIMP_, NRODIGITOS) + FuncionesComunes.MaskNumber(TT.NROCBTE_, NRODIGITOS);
                                        }

                                    }
                                    else
                                    {
                                        AppComprobantes cbtes = new AppComprobantes(Ent);
                                        cbtes.COMPROB_ = Comunes.FuncionesComunes.NNShort(Comunes.FuncionesComunes.Val(nodo.SelectSingleNode(TAG_COMPROBANTE).InnerText));
                                        cbtes.NCOMPRO_ = (uint)Comunes.FuncionesComunes.Val(nodo.SelectSingleNode(TAG_NROCBTE).InnerText);
                                        // The numbering pass runs only when the document is not
                                        // found. Right after that, a fresh instance is built and
                                        // Find is called again.
                                        if (!cbtes.Find())
                                        {
                                            if (cbtes.TIPODOCU_ == 1 || cbtes.TIPODOCU_ == 6)
                                            {
                                                // This fresh instance has lost COMPROB_ and
                                                // NCOMPRO_. TT takes its type and code from the new
                                                // instance, not from the record that was searched.
                                                cbtes = new AppComprobantes(Ent);
                                                AppTipoDocumentos.Tipos TT = new AppTipoDocumentos.Tipos();
                                                TT.TIPODOCU_ = cbtes.TIPODOCU_;
                                                TT.CODIGO_ = cbtes.CODIGO_;
                                                short Letr = 1;
                                                if (cbtes.Find())
                                                {
                                                    if (!cbtes.CONTABI_.GetValueOrDefault())
                                                    {
                                                        TT.NROCBTE_ = (long)cbtes.NROCBTE_;
                                                        Letr = cbtes.LETRA_;
                                                    }
                                                }
                                                if (cbtes.CodigosParaLetra(Letr, ref TT))
                                                {
                                                }
                                                else
                                                {
                                                    TT.NROCBTE_ = 0;
                                                    cbtes.GetNextComprobante(ref TT);
                                                    // si los movimientos no estan pion agrego pion
                                                    if (TT.NROCBTE_ == Comunes.FuncionesComunes.Val(nodo.SelectSingleNode(TAG_NROCBTE).InnerText))
                                                    {
                                                        DataTable t;
                                                        // This branch marks its movements with PionPLUSnro
                                                        // and does not rewrite DETMOVSTOCK.
                                                        if (cbtes.GetTC(TT.CODIGO_, TT.NROCBTE_, out t))
                                                        {
                                                            foreach (DataRow r in t.Rows)
                                                            {
                                                                if (cbtes.PionPLUSnro(Comunes.FuncionesComunes.Val(r[0]), Comunes.FuncionesComunes.Val(r[1]), Comunes.FuncionesComunes.NNString(r[2])))
                                                                {
                                                                    nProcComp++;
                                                                    nProcDetComp++;
                                                                }
                                                            }
                                                        }
                                                    }
                                                    else
                                                        if (TT.NROCBTE_ < Comunes.FuncionesComunes.Val(nodo.SelectSingleNode(TAG_NROCBTE).InnerText))
                                                    {
                                                        SylaVel.Tablas _tb = new SylaVel.Tablas(Ent, cbtes.sSchema + ".CUENTAS");
                                                        while (TT.NROCBTE_ < Comunes.FuncionesComunes.Val(nodo.SelectSingleNode(TAG_NROCBTE).InnerText))
                                                        {
                                                            _tb.Clear();
                                                            _tb.CODIGO_ = cbtes.CODCUENTAS;
                                                            if (cbtes.SchemaTR.Transactions.Count == 0)
                                                            {
                                                                cbtes.SchemaTR.StartTransaction();
                                                            }
                                                            _tb.Agregar();
                                                            TT.NROCBTE_ = TT.NROCBTE_ + 1;
                                                            cbtes.GetNextComprobante(ref TT);
                                                        };
                                                        _tb = null;
                                                        TT.NROCBTE_ = Comunes.FuncionesComunes.Val(nodo.SelectSingleNode(TAG_NROCBTE).InnerText);
                                                        cbtes.PionerCbte(TT.CODIGO_, TT.NROCBTE_, 1);

                                                        DataTable t;
                                                        if (cbtes.GetTC(TT.CODIGO_, TT.NROCBTE_, out t))
                                                        {
                                                            foreach (DataRow r in t.Rows)
                                                            {
                                                                if (cbtes.PionPLUSnro(Comunes.FuncionesComunes.Val(r[0]), Comunes.FuncionesComunes.Val(r[1]), Comunes.FuncionesComunes.NNString(r[2])))
                                                                {
                                                                    nProcComp++;
                                                                    nProcDetComp++;
                                                                }
                                                            }
                                                        }
                                                    }
                                                    else
                                                    {
                                                        // ERROR FATAL: se pide un numero menor al ultimo (se intenta hacer un agujero)
                                                        if (!FuncionesComunes.Equis(Ent, "CONTINUAR"))
                                                        {
                                                            // In this branch sComp still holds the raw file
                                                            // value, because it was set before the zero test.
                                                            sErr += "No se procesa comprobante (se intenta hacer un agujero): " + sComp + "\r\n";
                                                            // aborta
                                                            cbtes.SchemaTR.Rollback();
                                                            break;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }

                            }

                            // Each file gets its own staging section, named after the file, before
                            // its detail rows are added.
                            pre.CreateArch(sFileName);

                            XmlElement root = xMLDoc.DocumentElement;
                            XmlNodeList movimientos = root.SelectNodes(TAG_DETALLE);

                            foreach (XmlNode nodo in movimientos)
                            {
                                // Every detail node must have all of the tags read here. If one is
                                // missing, InnerText throws on null and the whole file goes to the
                                // catch, even after some rows have already been added.
                                pre.AgregoFilaArch(_tags, nodo, sFileName, sCBTE, nodo.SelectSingleNode(TAG_COMPROBANTE).InnerText, sCOD, nodo.SelectSingleNode(TAG_PRODUCTO).InnerText.Trim().ToUpper(), nodo.SelectSingleNode(TAG_CANTIDAD).InnerText.ToString(), nodo.SelectSingleNode(TAG_UNIDADMEDIDA).InnerText.ToString(), nodo.SelectSingleNode(TAG_DESCRIPCION).InnerText.Trim().ToUpper(), nodo.SelectSingleNode(TAG_ITEM).InnerText.ToString(),
                                sCAI, sCAE, "", sVENCIMIENTO);
                            }

                            if (!string.IsNullOrEmpty(sErr))
                            {
                                FuncionesComunes.WriteServiceLog(ArchLogService, currentTarea + " " + sErr, false);
                                sFileDestino = Path.Combine(pathERR, sFileName);
                                // MoveTo throws if the target file already exists. The catch then
                                // handles the file like any other failure.
                                fi.MoveTo(sFileDestino);
                            }
                            else
                            {
                                pre.Files[sFileName] = "OK";
                                sFileDestino = Path.Combine(pathOK, sFileName);
                                fi.MoveTo(sFileDestino);
                            }

                            FuncionesComunes.WriteServiceLog(ArchLogService, currentTarea + " " + Tarea + " " + sFileName + " " + sFileDestino, false);
                            // sFileName holds only the file name, so this check and delete run
                            // against the process working folder, not against sPath.
                            if (System.IO.File.Exists(sFileName))
                            {
                                System.IO.File.Delete(sFileName);
                            }
                        }
                        catch (Exception ex)
                        {
                            // The error copy is deleted first so that the Move below does not fail
                            // on a name that already exists.
                            if (System.IO.File.Exists(Path.Combine(pathERR, sFileName)))
                            {
                                System.IO.File.Delete(Path.Combine(pathERR, sFileName));
                            }
                            // This also checks the bare name against the working folder. A file
                            // still in sPath after a failure stays there and is read again on the
                            // next run.
                            if (System.IO.File.Exists(sFileName))
                            {
                                System.IO.File.Move(sFileName, Path.Combine(pathERR, sFileName));
                            }
                            // The forced rollback undoes any numbering rows added for this file
                            // before the failure was logged.
                            Ent.SchemaTR.ForceRollback();
                            FuncionesComunes.WriteServiceLog(ArchLogService, currentTarea + ARCH_ERR + sFileName + " " + ex.Message, false);
                        }
                    } // foreach
                    if (nRen > 0)
                    {
                        UpdateTarea(Entorno.TipoBarraProgreso.MiCarga, currentTarea, "Completado", ARCH_LOG, false, 100);
                        FuncionesComunes.WriteServiceLog(Ent.ArchLogService, "COMPLETADOS " + Tarea, true);
                        UpdateTarea(Entorno.TipoBarraProgreso.MiCarga, currentTarea, "-", ARCH_LOG, true, (100));
                    }
                    else
                    {
                        UpdateTarea(Entorno.TipoBarraProgreso.MiCarga, currentTarea, "A la espera de archivos a procesar...", ARCH_LOG, false, 100);
                    }
                }
                else
                {
                    UpdateTarea(Entorno.TipoBarraProgreso.MiCarga, currentTarea, "A la espera de archivos a procesar", ARCH_LOG, false, 100);
                }

                // The file list is saved and the bulk load runs once, after all files are done.
                // They also run when the folder was empty.
                pre.SaveFiles();

                // Any text already collected in sErr is passed in, and CargaDirecta may add to it
                // by reference.
                pre.CargaDirecta(pathOK, sABC, ref sErr);

                pre.CloseArch();

                // Nothing in this method is actually awaited. Apart from this line, all the work
                // runs synchronously.
                await Task.CompletedTask;
            }
        }
    }
}
