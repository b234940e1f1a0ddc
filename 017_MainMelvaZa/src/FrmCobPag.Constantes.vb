Partial Public Class FrmCobPag

    ' Items of the account panel (DPCta). The C* names of the entry handlers and the n* names of
    ' MostrarDatos stand for the same items.
    Private Const nCTACTE As String = "CTACTE_"
    ''' <summary>
    ''' Panel items are looked up by string key, so each alias must equal its n* constant exactly;
    ''' if one side alone is renamed, items(...) lookups no longer find the item that
    ''' ConfigurarControles created.
    ''' </summary>
    Private Const CTitular As String = nCTACTE
    Private Const nNUMTIT As String = "NUMTIT_"
    Private Const CDestino As String = nNUMTIT
    Private Const nDOMICI As String = "DOMICI_"
    Private Const CDomiCta As String = nDOMICI
    Private Const nRIVA As String = "RIVA_"
    Private Const CCondVen As String = nRIVA
    Private Const nDOMTIT As String = "DOMTIT_"
    Private Const CDomiDen As String = nDOMTIT
    Private Const nRIVATIT As String = "RIVATIT_"
    Private Const CCondIva As String = nRIVATIT
    ''' <summary>
    ''' Read-only decimal item captioned "Saldo" in the account panel.
    ''' </summary>
    Private Const CFechaStock As String = "SALDO_"
    ''' <summary>
    ''' The limit item is typed String, not Decimal, so it can carry text as well as an amount.
    ''' </summary>
    Private Const CLimiteCred As String = "LIMCTA_"
    ''' <summary>
    ''' Added only in card-settlement mode (ModoLiqTar); in other modes DPCta has no such item.
    ''' </summary>
    Private Const CTarjeta As String = "TARJETA_"

    ' Items of the voucher panel (DPCom).
    Private Const nFECHA As String = "FECHA_"
    Private Const CFecha_ As String = nFECHA
    ''' <summary>
    ''' Added only when the voucher shows due dates, so PasoDatos checks the item for Nothing before
    ''' reading it.
    ''' </summary>
    Private Const nFECVTO As String = "FECVEN_"
    ''' <summary>
    ''' The control of this item is kept in NroCom after the panel is rebuilt; MostrarDatos sets its
    ''' letter or the number to save through it.
    ''' </summary>
    Private Const CLetCom As String = "NROCOM_"
    ''' <summary>
    ''' Talonario combo, present only for generated vouchers; MostrarDatos reloads it after the
    ''' letter is known.
    ''' </summary>
    Private Const nLETRA As String = "TALONARIO_"
    Private Const CCbteLetra As String = nLETRA
    ''' <summary>
    ''' PasoDatos reads this combo into ComproConHelper.TurnoCaja, and MostrarDatos sets it from the
    ''' helper.
    ''' </summary>
    Private Const nTURNO As String = "TURNO_"
    Private Const CCaja As String = nTURNO
    ''' <summary>
    ''' Both items exist only when the voucher accepts discounts with VAT.
    ''' </summary>
    Private Const CPorcentaje As String = "PORCEN_"
    Private Const CDedTotal As String = "DEDTOT_"
    Private Const CDetalle As String = "DETALLE_"
    ''' <summary>
    ''' Filled by MostrarDatos with the vendor's name, not the number.
    ''' </summary>
    Private Const nVENDED As String = "VENDED_"
    Private Const CVendedor As String = nVENDED
    Private Const CCliente As String = "CLIENTE_"

    ' Items of the extra data panel (DPDatos).
    Private Const nOBSERV As String = "OBSERV_"
    Private Const CObser As String = nOBSERV
    ''' <summary>
    ''' Discount and surcharge items are added only when ComproDescuento or ComproRecargo differs
    ''' from gENTERPRISE; PasoDatos and CalcTot test the same condition before touching them.
    ''' </summary>
    Private Const nDESCUE As String = "DESCUENTO_"
    Private Const nRECARG As String = "RECARGO_"
    ' The perceptions' base, rate, amount and total (the IBB names of the combo handlers and the
    ' n* names of MostrarDatos stand for the same items).
    Private Const nNETO1 As String = "NETO1_"
    ''' <summary>
    ''' This whole block is added only when AceptaDtosConIVA is set and its description differs from
    ''' gENTERPRISE; that description is the caption of the tax-amount items.
    ''' </summary>
    Private Const CIBBCreto As String = nNETO1
    Private Const nALICU1 As String = "ALICU1_"
    Private Const CTCreaAnt1 As String = nALICU1
    Private Const nIVA1 As String = "IVA1_"
    Private Const CIBBNeto As String = nIVA1
    Private Const nTOTAL1 As String = "TOTAL1_"
    Private Const CIBBNTot As String = nTOTAL1
    Private Const nNETO2 As String = "NETO2_"
    Private Const CIBBCreto2 As String = nNETO2
    Private Const nALICU2 As String = "ALICU2_"
    Private Const CTCreaAnt2 As String = nALICU2
    Private Const nIVA2 As String = "IVA2_"
    Private Const CIBBNeto2 As String = nIVA2
    Private Const nTOTAL2 As String = "TOTAL2_"
    Private Const CIBBNTot2 As String = nTOTAL2
    Private Const nNOGRAB As String = "NOGRAB_"
    Private Const CTCreAntImp1 As String = nNOGRAB
    Private Const nRETIVA As String = "RETIVA_"
    Private Const CTCreAntImp2 As String = nRETIVA

    ' Items of the totals panel (DPTot).
    Private Const nDED_BONI As String = "DED_BONI"
    Private Const nEFECTI As String = "EFECTI_"
    Private Const nTARJET As String = "TARJET_"
    Private Const nCHEQUE As String = "CHEQUE_"
    Private Const nTRANFE As String = "TRANFE_"
    Private Const nTOTRET As String = "TOTRET_"
    ''' <summary>
    ''' Captioned "Descuentos": CalcTot and MostrarDatos fill it with (Cab.DESCUE_ + Descuento) -
    ''' Recargo, while nTOTAL_ holds Cab.TOTAL_.
    ''' </summary>
    Private Const nTOTAL As String = "DESCUE_"
    Private Const nTOTAL_ As String = "TOTAL_"

    ' Columns of the grids.
    Private Const nCHECK As String = "APLICA"
    Private Const CAplicar As String = nCHECK
    ''' <summary>
    ''' Shown only when MuestraFecVen; its value is passed as the due date to CalcularDtosYRecargos.
    ''' </summary>
    Private Const CFecVen As String = "FECVEN"
    Private Const CDiasT As String = "DIAS"
    Private Const CDto As String = "DTO"
    Private Const CRec As String = "REC"
    ''' <summary>
    ''' This DGTar column is made visible only after a POSNet setup that succeeds.
    ''' </summary>
    Private Const nCO As String = "CO"
    Private Const nCHEQUERA As String = "CHEQUERA"
    ''' <summary>
    ''' Amount sent to the terminal for each coupon row.
    ''' </summary>
    Private Const nIMCOTI As String = "IMCOTI"
    ''' <summary>
    ''' Coupon number sent to the terminal; a 0 skips the charge and counts the coupon as done.
    ''' </summary>
    Private Const iROWID As String = "ROWID"
    Private Const nNUMERO As String = "NUMERO"
    ''' <summary>
    ''' After an accepted charge, NROTIC gets lot_coupon and NROTIQ gets the authorisation code.
    ''' </summary>
    Private Const nNROTIC As String = "NROTIC"
    Private Const nNROTIQ As String = "NROTIQ"
    Private Const nTIPOPA As String = "TIPOPA"
    Private Const nASIENT As String = "ASIENT_"
    Private Const nNUMCHE As String = "NUMCHE"
    Private Const nBANCO As String = "BANCO"
    Private Const nTARJETA As String = "TARJETA"
    Private Const kTablaChequeras As String = "CHEQUERAS"
    Private Const kTablaBancos As String = "BANCOS"
    Private Const kTablaTarjetas As String = "TARJETAS"
    ''' <summary>
    ''' Columns of the POSNet card table, matched against the default card description.
    ''' </summary>
    Private Const nDESCRI_ As String = "DESCRI_"
    Private Const nNUMERO_ As String = "NUMERO_"

    ' Columns of the combos' tables.
    Private Const CNumero As String = "NUMERO_"
    Private Const CNumero_ As String = "NUMERO_"
    Private Const CNombre As String = "NOMBRE"
    Private Const CNOMBRE_ As String = "DESCRI_"
    Private Const COpcion As String = "DESCRI_"
    Private Const CTalonario As String = "TALONARIO"
    Private Const CParametro As String = "NUMER1_"
    Private Const CTiposCredAnt As String = "TCREANT"
    Private Const CNada As String = "(Ninguna)"

    ' Texts.
    Private Const CCta As String = "Cuenta: "
    Private Const CCob As String = " - Cobrador: "
    Private Const Cond As String = "Cond:"
    Private Const CCero As String = "Sin límite"
    Private Const EsteProg As String = "¿Abandona el comprobante en curso?"
    Private Const CConDetYCanTit As String = "Cobranzas y pagos"
    Private Const CEstaOp As String = "Esta operación "
    Private Const CanOperacion As String = "cancela el comprobante"
    Private Const CUsuario As String = "Usuario abandonó "
    Private Const CTurnoCaja As String = " Turno:"
    Private Const CTotal As String = " Total:"
    Private Const EsteUsuNoTieneCajas As String = "No hay cajas abiertas para el usuario"
    Private Const CYaExiste As String = "El comprobante ya existe."
    Private Const ECaja As String = "La caja no está abierta."
    Private Const kSALDO As String = "Saldo: "
    Private Const kCANCELAR As String = "Cobro con tarjeta"
    Private Const gESTENTERPRISE As String = "MelvaZa"
    ''' <summary>
    ''' Used as the no-value marker: settings equal to it count as not configured, and strErr is
    ''' reset to it before validation.
    ''' </summary>
    Private Const gENTERPRISE As String = ""
    Private Const gSIMBOLO_MONEDA_ORIGEN As String = "Moneda origen: "
    ''' <summary>
    ''' ImportarCon prefixes the voucher code with this, and CodigoDelUseCase strips it off again.
    ''' </summary>
    Private Const kUSECASE_IMPORTAR As String = "NCO"
    ''' <summary>
    ''' Under a culture with comma groups and a dot decimal, 1234.5 shows as "1,234.50".
    ''' </summary>
    Private Const FORMATO_MONEDA As String = "###,###,##0.00"
    Private Const FORMATO_PRECIO As String = "###,###,##0.00"
    ''' <summary>
    ''' Point of sale 3 becomes "0003" in the settings key and in the POSNet error text.
    ''' </summary>
    Private Const FORMATO_NUMERICO_SIN_DIGITOS As String = "0000"

    ''' <summary>Names of the processes and buttons, and the texts of the save step.</summary>
    Private NotInheritable Class Neg
        ''' <summary>
        ''' Worker argument used when EsCancelatorio; RunAsyncProcess then calls GrabarCancelatorio.
        ''' </summary>
        Public Const c_Grabar As String = "GRABARCANCELATORIO"
        ''' <summary>
        ''' Worker argument for the ordinary save; RunAsyncProcess then calls Grabar.
        ''' </summary>
        Public Const c_Eliminar As String = "GRABAR"
        ''' <summary>
        ''' Used both as the item name of the button and as the case in Bt_HizoClick, so the two
        ''' must match.
        ''' </summary>
        Public Const c_BotonGrabar As String = "Grabar"
        Public Const c_MsgEliminado As String = "Se grabó el asiento "
        Public Const c_AlmacenadoConExito As String = "El comprobante se grabó con éxito."
        Public Const c_InformacionTitle As String = "Información"
        Public Const c_DescripcionCorta As String = "Cobranzas y pagos"
        Public Const c_GO As String = ""
        Public Const c_SeImprime As String = "¿Imprime el comprobante?"
        ''' <summary>
        ''' Passed to GetReportData as the voucher type of the printed entry.
        ''' </summary>
        Public Const c_TipoComproCon As String = "MOVCONTABLES"
        Public Const c_TipoCompCanc As String = "MOVCONTABLES"
        Public Const c_Espacio As String = " "
        Public Const c_Documento As String = "Documento: "
        Public Const c_AsiGrabacion As String = "ASIENTO"
        ''' <summary>
        ''' Put before the validation text returned in strErr.
        ''' </summary>
        Public Const c_Error As String = "No se pudo grabar: "
    End Class

End Class
