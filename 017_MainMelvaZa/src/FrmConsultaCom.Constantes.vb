Partial Public Class FrmConsultaCom

    ''' <summary>
    ''' Its only member is a Const column name, so `BE.CUENTAS_CORRIENTES._HELPER` is reached
    ''' through the nesting and never through an instance.
    ''' </summary>
    Private NotInheritable Class BE
        Public NotInheritable Class CUENTAS_CORRIENTES
            Public Const _HELPER As String = "_HELPER"
        End Class
    End Class
    ''' <summary>
    ''' Table names for the generic lookups. Inside FrmConsultaCom an unqualified TABLAS resolves to
    ''' the private TABLAS class further down, so these are reached only as `BE_Tablas.TABLAS`. Both
    ''' classes define PAISES with the same text.
    ''' </summary>
    Private NotInheritable Class BE_Tablas
        Public NotInheritable Class TABLAS
            Public Const CUENTAS_CORRIENTES As String = "CUENTAS_CORRIENTES"
            Public Const PAISES As String = "PAISES"
            Public Const PROVINCIAS As String = "PROVINCIAS"
            Public Const TRANSPORTISTAS As String = "TRANSPORTISTAS"
        End Class
    End Class
    ''' <summary>
    ''' HTML line break, kept apart from NEW_LINE, which is the plain-text carriage return plus line
    ''' feed pair.
    ''' </summary>
    Private Const BR As String = "<br>"
    ''' <summary>
    ''' Column-name prefixes end in an underscore, as the column names do. Several repeat values
    ''' held in the nested classes: Campo_ASIENT equals `eColumnasGenericas.ASIENTO_` and
    ''' Campo_CODIGO equals `COMPROBANTES_CODIGOS.CODIGO_`. Changing one without the other gives the
    ''' same column two names.
    ''' </summary>
    Private Const Campo_ASIENT As String = "ASIENT_"
    Private Const Campo_CODIGO As String = "CODIGO_"
    Private Const Campo_FECHAS As String = "FECHA_"
    Private Const Campo_LABEL_ As String = "LABEL_"
    Private Const Campo_MOVIM As String = "MOVIM_"
    Private Const Campo_NUMCOM As String = "NROCOM_"
    Private Const Campo_NUMINT As String = "NUMINT_"
    Private Const Campo_PMAREF As String = "PMAREF_"
    Private Const Campo_SALDOS As String = "SALDO_"
    Private Const Campo_TOTALES As String = "TOTAL_"
    ''' <summary>
    ''' The closing and opening brackets form a pair, so CHR_SEPARAINI + "12" + CHR_SEPARAFIN reads
    ''' "[12]".
    ''' </summary>
    Private Const CHR_SEPARAFIN As String = "]"
    Private Const CHR_SEPARAINI As String = "["
    ''' <summary>
    ''' `_NOMBRE` here, in CLIENTES_VENDEDORES, in COMPROBANTES_CODIGOS and in TRANSPORTES holds
    ''' "NOMBRE_", the same text as e_Nombre.
    ''' </summary>
    Private NotInheritable Class CLIENTES_CONDICIONES
        Public Const _NOMBRE As String = "NOMBRE_"
    End Class
    ''' <summary>
    ''' VENDEDOR_ maps to "NUMERO_", the same text as `eColumnasGenericas._Numero` and
    ''' `TRANSPORTES.TRANSPORTE_`.
    ''' </summary>
    Private NotInheritable Class CLIENTES_VENDEDORES
        Public Const _NOMBRE As String = "NOMBRE_"
        Public Const VENDEDOR_ As String = "NUMERO_"
    End Class
    Private NotInheritable Class COM_ENT
        Public Const PROVEEDORES As String = "PROVEEDORES"
    End Class
    ''' <summary>
    ''' Ends with a colon, so a code concatenated after it joins with no space: "AbrirCB:" + "FA"
    ''' gives "AbrirCB:FA".
    ''' </summary>
    Private Const COMPROBANTE_PERMISO As String = "AbrirCB:"
    ''' <summary>
    ''' Tabla is a table name, while `_NOMBRE` and CODIGO_ are column names.
    ''' </summary>
    Private NotInheritable Class COMPROBANTES_CODIGOS
        Public Const Tabla As String = "COMPROBANTES"
        Public Const _NOMBRE As String = "NOMBRE_"
        Public Const CODIGO_ As String = "CODIGO_"
    End Class
    Private Const DosPt As String = ":"
    ''' <summary>
    ''' Constants from here whose text starts with "e_" are the keys of the edit dialog's items in
    ''' MostrarDialogModif. Those with spaced or accented text, such as e_Codigo, e_fecha and
    ''' e_Estado_DJ, are the captions shown beside them, and each Add call pairs one key with one
    ''' caption.
    ''' </summary>
    Private Const e_bt_sal As String = "e_bt_sal"
    Private Const e_c_codigo As String = "e_c_codigo"
    Private Const e_c_quien As String = "e_c_quien"
    ''' <summary>
    ''' e_c_quien and e_c_quien01 key the provider and reference fields, which MostrarDialogModif
    ''' adds only when ComproHelper.EsNOContable is true.
    ''' </summary>
    Private Const e_c_quien01 As String = "e_c_quien01"
    ''' <summary>
    ''' Keys the transport field. It is added together with e_tdt and e_loct only for non-contable
    ''' documents and only when CNoCon.ConTransportes is set.
    ''' </summary>
    Private Const e_c_tran As String = "e_c_tran"
    Private Const e_CodEstado As String = "e_CodEstado"
    Private Const e_Codigo As String = "Código"
    ''' <summary>
    ''' e_conta and e_conta_ differ only by the trailing underscore. They key the DJ state and DJ
    ''' date fields, which are added only when ComproHelper.EsContable is true.
    ''' </summary>
    Private Const e_conta As String = "e_conta"
    Private Const e_conta_ As String = "e_conta_"
    Private Const e_Direccion As String = "Dirección"
    Private Const e_Estado As String = "Estado"
    Private Const e_Estado_DJ As String = "Estado DJ"
    Private Const e_fecha As String = "Fecha"
    Private Const e_fecha_ As String = "Fecha DJ"
    Private Const e_fechaFac As String = "e_fechaFac"
    ''' <summary>
    ''' Keys the dialog field captioned e_Usuario.
    ''' </summary>
    Private Const e_id As String = "e_id"
    ''' <summary>
    ''' Column read from the selected grid row as an Int32 in PB_DoubleClick. The value goes to the
    ''' image form as Contable or as NoCon, depending on Compro.TABLA_.
    ''' </summary>
    Private Const e_id_cont As String = "CONTABLE_"
    Private Const e_imp As String = ""
    Private Const e_lista_c_numero As String = "e_lista_c_numero"
    Private Const e_localidad As String = "Localidad"
    Private Const e_loct As String = "e_loct"
    ''' <summary>
    ''' In PB_DoubleClick it is followed directly by Ent.UH.LastUCPermisos, so the trailing space
    ''' separates the label from the permission name. SINPERMISO_UCLASTPART1 holds the same text.
    ''' </summary>
    Private Const e_msg_NoTiene_permisos As String = "No tiene permiso: "
    Private Const e_msg_NoTiene_permisos_2 As String = ""
    ''' <summary>
    ''' Permission name checked first in PB_DoubleClick. Holding it, or ucALTA, or ucMODI, is enough
    ''' to open the image dialog.
    ''' </summary>
    Private Const e_NF_Foto As String = "VerFoto"
    ''' <summary>
    ''' Column of the selected row whose value ends the image form's title, after the document type
    ''' and tLista.
    ''' </summary>
    Private Const e_Nombre As String = "NOMBRE_"
    Private Const e_Numero As String = "Número"
    Private Const e_Obs As String = "e_Obs"
    Private Const e_Observaciones As String = "Observaciones"
    Private Const e_Proveedor As String = "Proveedor"
    Private Const e_Ref1 As String = "Referencia"
    Private Const e_tdt As String = "e_tdt"
    ''' <summary>
    ''' Column of the selected row that holds the document type. Its text becomes Compro.CODIGO_
    ''' before Compro.Validar runs, and it also follows msgEnvioImagen in the image title.
    ''' </summary>
    Private Const e_tipo As String = "TIPO_"
    Private Const e_Transportista As String = "Transportista"
    Private Const e_Usuario As String = "Usuario"
    ''' <summary>
    ''' ESTADO_ and NUMERO_ESTADO hold the same text, and COMPRO_ holds "FECHA_", the same as
    ''' Campo_FECHAS, so the member names do not tell which column is meant.
    ''' </summary>
    Private NotInheritable Class eColumnasGenericas
        Public Const _Numero As String = "NUMERO_"
        Public Const ESTADO_ As String = "ESTADO_"
        Public Const CUENTA_CORRIENTE_ As String = "CTACTE_"
        Public Const NUMERO_ESTADO As String = "ESTADO_"
        Public Const Codigo_Compro As String = "CODIGO_"
        Public Const ASIENTO_ As String = "ASIENT_"
        Public Const COMPRO_ As String = "FECHA_"
        Public Const HORA_ As String = "HORA_"
        Public Const NomUsuario_o_Sucu As String = "USUARIO"
    End Class
    ''' <summary>
    ''' The three Integer codes 1 to 3 sit beside Doble_FacturaA, which is a one-character String
    ''' and so a different type from them.
    ''' </summary>
    Private NotInheritable Class eComprobantes
        Public Const RecibosVarios As Integer = 1
        Public Const PagosVarios As Integer = 2
        Public Const NotasCreditoDebito As Integer = 3
        Public Const Doble_FacturaA As String = "D"
    End Class
    Private NotInheritable Class eComprobantesCol
        Public Const Modo As String = "MODO"
    End Class
    Private NotInheritable Class ePermisos
        Public Const Usuarios As String = "Usuarios"
    End Class
    ''' <summary>
    ''' Log group name; CambiosEnComprobantes is its only member.
    ''' </summary>
    Private NotInheritable Class LOGGRP
        Public Const CambiosEnComprobantes As String = "CAMBIOSCOM"
    End Class
    ''' <summary>
    ''' MENSAJE_102, MENSAJE_8, MENSAJE_15A and MENSAJE_17 end with a space, so text appended to
    ''' them stays separated: MENSAJE_15A + "42" reads "El comprobante está comprometido en el
    ''' despacho 42".
    ''' </summary>
    Private Const MENSAJE_102 As String = "Error: "
    Private Const MENSAJE_104A As String = "El comprobante ya está anulado."
    Private Const MENSAJE_105B As String = "No se puede anular el comprobante."
    Private Const MENSAJE_109A As String = "La fecha del comprobante está en un período cerrado."
    Private Const MENSAJE_11 As String = "El comprobante está resuelto."
    Private Const MENSAJE_12 As String = "El comprobante no está resuelto."
    ''' <summary>
    ''' MENSAJE_13 and MENSAJE_9 hold identical text.
    ''' </summary>
    Private Const MENSAJE_13 As String = "No se pudo completar la operación."
    Private Const MENSAJE_14 As String = "El código de comprobante no es válido."
    Private Const MENSAJE_15A As String = "El comprobante está comprometido en el despacho "
    Private Const MENSAJE_17 As String = "¿Confirma la operación sobre "
    Private Const MENSAJE_20 As String = "No se pudo anular."
    Private Const MENSAJE_23A As String = "El comprobante tiene aplicaciones."
    Private Const MENSAJE_23B As String = "El saldo del comprobante no coincide con su total."
    Private Const MENSAJE_23E As String = "El comprobante fue aplicado a otros."
    Private Const MENSAJE_31 As String = "El comprobante no tiene asientos."
    Private Const MENSAJE_60 As String = "Seleccione un comprobante."
    Private Const MENSAJE_68A As String = "Operación realizada."
    Private Const MENSAJE_7 As String = "El comprobante tiene CAE."
    Private Const MENSAJE_8 As String = "Está "
    Private Const MENSAJE_9 As String = "No se pudo completar la operación."
    Private Const MENSAJE_COMPROMETIO As String = "COMPROMETIDO"
    ''' <summary>
    ''' Set as the Grupo of the exit button in MostrarDialogModif, whose caption is t_Salir; both
    ''' constants hold "Salir".
    ''' </summary>
    Private Const msg0Salir As String = "Salir"
    Private Const msgConsultaComprobantes As String = "Consulta de comprobantes"
    ''' <summary>
    ''' Prefix of the edit dialog title, msgEditar + ComproHelper.DescriLarga.
    ''' </summary>
    Private Const msgEditar As String = "Editar "
    ''' <summary>
    ''' The image form title is msgEnvioImagen + type + tLista + name; for example "Imagen " + "FA"
    ''' + " - " + "Ventas" gives "Imagen FA - Ventas".
    ''' </summary>
    Private Const msgEnvioImagen As String = "Imagen "
    ''' <summary>
    ''' Appended with ex.Message to textoRespuestaAPI when the service call in DoProcesarPedido or
    ''' DoProcesarTutto throws. The leading space keeps it apart from the text already collected.
    ''' </summary>
    Private Const msgErrorREINTENTANDO As String = " Error, reintentando: "
    ''' <summary>
    ''' Passed to the FrmBase.MsgBox call that PB_DoubleClick makes when no selected row qualifies
    ''' for the image dialog.
    ''' </summary>
    Private Const msgNoEditar As String = "No editable"
    Private Const msgRegTotales As String = "Registros totales"
    ''' <summary>
    ''' Replaces textoRespuestaAPI, rather than being appended to it, when IntegTutto is Nothing.
    ''' </summary>
    Private Const msgTutto_No_ConfiguradoMSG As String = "La integración no está configurada."
    Private Const NEW_LINE As String = vbCrLf
    Private Const ORG_COBROS As String = "Cobranzas"
    Private Const ORG_FACTURACION As String = "Facturación"
    Private Const PARAMETRO_CP As String = "CONTROLPAG"
    Private Const PARAMETRO_PN As String = "PARAMNOCON"
    Private Const PARAMETRO_PR As String = "PERIODO"
    Private NotInheritable Class Permisos
        Public Const DESHABILITAR_VENDEDORCOMBO As String = "CambiarVendedor"
    End Class
    Private Const REF_COMPORESUELTO As String = "RESUELTO"
    ''' <summary>
    ''' MANCHAR and GUION hold the same " - " as tLista, with a space on each side, so joined parts
    ''' read "A - B".
    ''' </summary>
    Private NotInheritable Class Separadores
        Public Const MANCHAR As String = " - "
        Public Const GUION As String = " - "
    End Class
    Private Const SINPERMISO_UCLASTPART1 As String = "No tiene permiso: "
    Private Const SINPERMISO_UCLASTPART2 As String = ""
    ''' <summary>
    ''' These query prefixes end with "= ", so appending a number completes the WHERE clause:
    ''' SQL_COMPREL + "15" gives "SELECT COUNT(*) FROM NOCONXCON WHERE NUMINT_ = 15".
    ''' SQL_COMPCOM_APLICADOALNOCON, SQL_COMPCON_APLICADO and SQL_COMPREL hold identical text.
    ''' </summary>
    Private Const SQL_COM_ORDPAGO As String = "SELECT ASIENT_ FROM MOVCONTABLES WHERE ASIENT_ = "
    ''' <summary>
    ''' These conditions start with " AND" and refer to the alias F, so they fit only after a query
    ''' that aliases its table as F, such as SQL_COMCON_PAGOSCOB. The two variants hold identical
    ''' text.
    ''' </summary>
    Private Const SQL_COMCON_COBRANZAS As String = " AND F.FORPAG_ = 2"
    Private Const SQL_COMCON_ORDENPAGO As String = " AND F.FORPAG_ = 2"
    Private Const SQL_COMCON_PAGOSCOB As String = "SELECT F.ASIENT_ FROM MOVCONTABLES F WHERE F.ASIENT_ = "
    Private Const SQL_COMPCOM_APLICADOALNOCON As String = "SELECT COUNT(*) FROM NOCONXCON WHERE NUMINT_ = "
    Private Const SQL_COMPCOM_APLICADOALNOCON_FIN As String = ""
    Private Const SQL_COMPCON_APLICADO As String = "SELECT COUNT(*) FROM NOCONXCON WHERE NUMINT_ = "
    Private Const SQL_COMPREL As String = "SELECT COUNT(*) FROM NOCONXCON WHERE NUMINT_ = "
    Private Const t_Salir As String = "Salir"
    ''' <summary>
    ''' TABLA_MVTO holds "MOVIM_O", which differs from the Campo_MOVIM prefix "MOVIM_".
    ''' </summary>
    Private Const TABLA_ASIENTO As String = "ASIENTOS"
    Private Const TABLA_Com_RELACIONES As String = "RELACIONES"
    Private Const TABLA_MVTO As String = "MOVIM_O"
    Private Const TABLA_OrdPago As String = "ORDPAGO"
    ''' <summary>
    ''' fueCambiadoDe and aEso have spaces at both ends, so "Obs" + " fue cambiado de " + "x" + " a
    ''' " + "y" reads "Obs fue cambiado de x a y". Every antesDe member holds the same " antes: ".
    ''' </summary>
    Private NotInheritable Class Tags
        Public Const fecha As String = "fecha"
        Public Const FechaVen As String = "FechaVen"
        Public Const NroCom As String = "NroCom"
        Public Const User_ModifConsulta_Completa As String = "User_ModifConsulta_Completa"
        Public Const User_ModifConsulta As String = "User_ModifConsulta"
        Public Const Obs As String = "Obs"
        Public Const nroCae As String = "nroCae"
        Public Const fechaCae As String = "fechaCae"
        Public Const Vend As String = "Vend"
        Public Const Ctvo As String = "Ctvo"
        Public Const User_Modif_NumAsiFecha As String = "User_Modif_NumAsiFecha"
        Public Const Estado As String = "Estado"
        Public Const NumTra As String = "NumTra"
        Public Const Chofer As String = "Chofer"
        Public Const Vehiculo As String = "Vehiculo"
        Public Const Despacho As String = "Despacho"
        Public Const Modificar As String = "Modificar"
        Public Const antesDe As String = " antes: "
        Public Const antesDe2 As String = " antes: "
        Public Const antesDe3 As String = " antes: "
        Public Const antesDe5 As String = " antes: "
        Public Const antesDe6 As String = " antes: "
        Public Const antesDe7 As String = " antes: "
        Public Const antesDe4 As String = " antes: "
        Public Const fueCambiadoDe As String = " fue cambiado de "
        Public Const aEso As String = " a "
        Public Const Actualizado As String = "Actualizado"
        Public Const Atencion As String = "Atencion"
    End Class
    ''' <summary>
    ''' Same text as MENSAJE_60.
    ''' </summary>
    Private Const TagSinSeleccion As String = "Seleccione un comprobante."
    Private Const TITULO_NO_CONTABLES As String = "Comprobantes no contables"
    Private Const tLista As String = " - "
    Private Const TTITULO_CONFIRME As String = "Confirme"
    Private Const TTITULO_INFO As String = "Información"
    ''' <summary>
    ''' Compared with Compro.TABLA_ in PB_DoubleClick. A match sends the row's CONTABLE_ value to
    ''' the image form's Contable, and any other table sends it to NoCon.
    ''' </summary>
    Private Const tTTC As String = "TTC"
    Private Const UC_ANUCOM As String = "AnularCom"
    Private Const UC_DELANUDES As String = "DesanularCom"
    Private Const UC_MODCOMPROADISP As String = "ModificarCom"

    ''' <summary>Names of the tables and columns of the lookups and combos.</summary>
    Private NotInheritable Class TABLAS
        ''' <summary>
        ''' VENDEDORES and VENDVEND hold the same text. TABLA_ and _DESCRIPCION name columns; the
        ''' other members name tables.
        ''' </summary>
        Public Const CHOFERES As String = "CHOFERES"
        Public Const ESTILOS_RUBROS As String = "ESTILOS_RUBROS"
        Public Const PAISES As String = "PAISES"
        Public Const TIPO_CHEQUE As String = "TIPO_CHEQUE"
        Public Const TIPO_CUOTA As String = "TIPO_CUOTA"
        Public Const TRANSPORTES As String = "TRANSPORTES"
        Public Const VEHICULOS As String = "VEHICULOS"
        Public Const VENDEDORES As String = "VENDEDORES"
        Public Const VENDVEND As String = "VENDEDORES"
        Public Const TABLA_ As String = "TABLA_"
        Public Const _DESCRIPCION As String = "DESCRI_"

        ' Hidden-string holder: the code's own strings behind these names are not given, so each one is empty.
        Public NotInheritable Class eo
            Public Shared Function 꽵꽥() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꿎() As String
                Return String.Empty
            End Function

            Public Shared Function 꾢꾢() As String
                Return String.Empty
            End Function

            Public Shared Function 꾢꽲() As String
                Return String.Empty
            End Function

            Public Shared Function 꽭꿇() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾅() As String
                Return String.Empty
            End Function

            Public Shared Function 꾢꾒() As String
                Return String.Empty
            End Function

            Public Shared Function 꾢꽻() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾴() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꿚() As String
                Return String.Empty
            End Function

            Public Shared Function 꾊꿝() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾺() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾙() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꿡() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꿠() As String
                Return String.Empty
            End Function

            Public Shared Function 꿏꿆() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꿁() As String
                Return String.Empty
            End Function

            Public Shared Function 꾢꾂() As String
                Return String.Empty
            End Function

            Public Shared Function 꽲꾫() As String
                Return String.Empty
            End Function

            Public Shared Function 꿕꾹() As String
                Return String.Empty
            End Function

            Public Shared Function 꾹꿖() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾁() As String
                Return String.Empty
            End Function

            Public Shared Function 꾒꽹() As String
                Return String.Empty
            End Function

            Public Shared Function 꾒꿖() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾕() As String
                Return String.Empty
            End Function

            Public Shared Function 꿏꽴() As String
                Return String.Empty
            End Function

            Public Shared Function 꾣꿕() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾥() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾿() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꿊() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꿟() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꿋() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾓() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾳() As String
                Return String.Empty
            End Function

            Public Shared Function 꾔() As String
                Return String.Empty
            End Function

            Public Shared Function 꽻꾦() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꽣() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾃() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾸() As String
                Return String.Empty
            End Function

            Public Shared Function 꿄꾱() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾛() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾰() As String
                Return String.Empty
            End Function

            Public Shared Function 꽵꾞() As String
                Return String.Empty
            End Function
        End Class
    End Class

    ''' <summary>Columns of the transport, driver and vehicle combos.</summary>
    Private NotInheritable Class TRANSPORTES
        ''' <summary>
        ''' TRANSPORTE_ is the shared "NUMERO_" column, also used by
        ''' `CLIENTES_VENDEDORES.VENDEDOR_`.
        ''' </summary>
        Public Const _NOMBRE As String = "NOMBRE_"
        Public Const TRANSPORTE_ As String = "NUMERO_"
    End Class

End Class
