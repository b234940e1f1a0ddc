' Hidden-string holder: the code's own strings behind these names are not given, so each one is empty.
Partial Friend NotInheritable Class eo

    ''' <summary>
    ''' Every function in this class is Shared, takes no parameters and reads no field. Each one can
    ''' therefore be called through the class name at any moment, including during other types'
    ''' static initialization, and repeated calls give the same result whatever the calling order or
    ''' thread.
    ''' </summary>
    Public Shared Function TextoBase() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' Because the class is Friend, these Public functions are reachable only from code in the same
    ''' assembly. Because it is NotInheritable, no derived class can shadow them.
    ''' </summary>
    Public Shared Function TarjetaPosnetDefecto() As String
        Return String.Empty
    End Function

    Public Shared Function FormatoNumeros() As String
        Return String.Empty
    End Function

    Public Shared Function SinPosNet() As String
        Return String.Empty
    End Function

    Public Shared Function TituloSuscripcion() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' Visual Basic lets a parameterless function be called with or without empty parentheses. Both
    ''' eo.TextoBoton and eo.TextoBoton() reach this member, so a search for callers should cover
    ''' both spellings.
    ''' </summary>
    Public Shared Function TextoBoton() As String
        Return String.Empty
    End Function

    Public Shared Function BotonHotKey() As String
        Return String.Empty
    End Function

    Public Shared Function PreguntaSalir() As String
        Return String.Empty
    End Function

    Public Shared Function TituloSalir() As String
        Return String.Empty
    End Function

    Public Shared Function 꿏꾷() As String
        Return String.Empty
    End Function

    Public Shared Function 꾦꾥() As String
        Return String.Empty
    End Function

    Public Shared Function 꿏꿆() As String
        Return String.Empty
    End Function

    Public Shared Function 꾊꿛() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' 꿡꽷, like 꿡꾇, 꿡꽨, 꾢꾟, 꽭꿇, 꾆꾤, 꿔꿟, 꾢꾒, 꾢꽻, 꽻꾹 and 꾆꾈, has a same-named function in boton.eo.
    ''' Code inside Namespace boton that writes eo.꿡꽷 reaches that one instead of this one.
    ''' </summary>
    Public Shared Function 꿡꽷() As String
        Return String.Empty
    End Function

    Public Shared Function 꿡꾇() As String
        Return String.Empty
    End Function

    Public Shared Function 꾊꿍() As String
        Return String.Empty
    End Function

    Public Shared Function 꾔() As String
        Return String.Empty
    End Function

    Public Shared Function 꿡꽨() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꾟() As String
        Return String.Empty
    End Function

    Public Shared Function 꿚꾙() As String
        Return String.Empty
    End Function

    Public Shared Function 꾀꿋() As String
        Return String.Empty
    End Function

    Public Shared Function 꿈꾰() As String
        Return String.Empty
    End Function

    Public Shared Function 꽿꾟() As String
        Return String.Empty
    End Function

    Public Shared Function 꽻꾋() As String
        Return String.Empty
    End Function

    Public Shared Function 꾥꾲() As String
        Return String.Empty
    End Function

    Public Shared Function 꾥꾟() As String
        Return String.Empty
    End Function

    Public Shared Function 꾹꾄() As String
        Return String.Empty
    End Function

    Public Shared Function 꿛꽿() As String
        Return String.Empty
    End Function

    Public Shared Function 꿏꽴() As String
        Return String.Empty
    End Function

    Public Shared Function 꽭꿇() As String
        Return String.Empty
    End Function

    Public Shared Function 꾱꿗() As String
        Return String.Empty
    End Function

    Public Shared Function 꾹꽻() As String
        Return String.Empty
    End Function

    Public Shared Function 꾒꿆() As String
        Return String.Empty
    End Function

    Public Shared Function 꽯꾙() As String
        Return String.Empty
    End Function

    Public Shared Function 꿍꽲() As String
        Return String.Empty
    End Function

    Public Shared Function 꾊꽺() As String
        Return String.Empty
    End Function

    Public Shared Function 꿝꿗() As String
        Return String.Empty
    End Function

    Public Shared Function 꾆꾤() As String
        Return String.Empty
    End Function

    Public Shared Function 꿔꿟() As String
        Return String.Empty
    End Function

    Public Shared Function 꿏꾧() As String
        Return String.Empty
    End Function

    Public Shared Function 꿛꾊() As String
        Return String.Empty
    End Function

    Public Shared Function 꾥꽢() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꾒() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꽻() As String
        Return String.Empty
    End Function

    Public Shared Function 꾛꿟() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꿞() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꽬() As String
        Return String.Empty
    End Function

    Public Shared Function 꾊꾭() As String
        Return String.Empty
    End Function

    Public Shared Function 꾣꽿() As String
        Return String.Empty
    End Function

    Public Shared Function 꾏꿒() As String
        Return String.Empty
    End Function

    Public Shared Function 꾹꽲() As String
        Return String.Empty
    End Function

    Public Shared Function 꾛꿏() As String
        Return String.Empty
    End Function

    Public Shared Function 꽫꿡() As String
        Return String.Empty
    End Function

    Public Shared Function 꽫꿠() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꾂() As String
        Return String.Empty
    End Function

    Public Shared Function 꾛꾔() As String
        Return String.Empty
    End Function

    Public Shared Function 꾹꽾() As String
        Return String.Empty
    End Function

    Public Shared Function 꾌꿄() As String
        Return String.Empty
    End Function

    Public Shared Function 꿕꾏() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꾉() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꿔() As String
        Return String.Empty
    End Function

    Public Shared Function 꾌꿎() As String
        Return String.Empty
    End Function

    Public Shared Function 꽭꾵() As String
        Return String.Empty
    End Function

    Public Shared Function 꽲꿎() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꾩() As String
        Return String.Empty
    End Function

    Public Shared Function 꽯꽿() As String
        Return String.Empty
    End Function

    Public Shared Function 꽩꾘() As String
        Return String.Empty
    End Function

    Public Shared Function 꿊꽰() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꿈() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꿗() As String
        Return String.Empty
    End Function

    Public Shared Function 꾭꽨() As String
        Return String.Empty
    End Function

    Public Shared Function 꽲꾙() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꽽() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꾜() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꾬() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꿉() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꽤() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꾓() As String
        Return String.Empty
    End Function

    Public Shared Function 꾏꽤() As String
        Return String.Empty
    End Function

    Public Shared Function 꾹꿒() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꿎() As String
        Return String.Empty
    End Function

    Public Shared Function 꾦꾈() As String
        Return String.Empty
    End Function

    Public Shared Function 꽿꿐() As String
        Return String.Empty
    End Function

    Public Shared Function 꾋꿀() As String
        Return String.Empty
    End Function

    Public Shared Function 꾀꿐() As String
        Return String.Empty
    End Function

    Public Shared Function 꿍꾹() As String
        Return String.Empty
    End Function

    Public Shared Function 꿀꾡() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꾡() As String
        Return String.Empty
    End Function

    Public Shared Function 꾪꽴() As String
        Return String.Empty
    End Function

    Public Shared Function 꾊꾟() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꽸() As String
        Return String.Empty
    End Function

    Public Shared Function 꽩꽭() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꿋() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꽨() As String
        Return String.Empty
    End Function

    Public Shared Function 꾀꾺() As String
        Return String.Empty
    End Function

    Public Shared Function 꾀꾙() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꾑() As String
        Return String.Empty
    End Function

    Public Shared Function 꾀꿠() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꾮() As String
        Return String.Empty
    End Function

    Public Shared Function 꾌꽸() As String
        Return String.Empty
    End Function

    Public Shared Function 꾊꾍() As String
        Return String.Empty
    End Function

    Public Shared Function 꽲꽫() As String
        Return String.Empty
    End Function

    Public Shared Function 꽲꽻() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꽩() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꽧() As String
        Return String.Empty
    End Function

    Public Shared Function 꿊꾠() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꽥() As String
        Return String.Empty
    End Function

    Public Shared Function 꾿꾌() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꽭() As String
        Return String.Empty
    End Function

    Public Shared Function 꽲꾦() As String
        Return String.Empty
    End Function

    Public Shared Function 꾊꾼() As String
        Return String.Empty
    End Function

    Public Shared Function 꾦꾁() As String
        Return String.Empty
    End Function

    Public Shared Function 꿃꿁() As String
        Return String.Empty
    End Function

    Public Shared Function 꾒꾩() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꿄() As String
        Return String.Empty
    End Function

    Public Shared Function 꾛꿈() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾐() As String
        Return String.Empty
    End Function

    Public Shared Function 꿍꿝() As String
        Return String.Empty
    End Function

    Public Shared Function 꿛꿚() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾀() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꿀() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾘() As String
        Return String.Empty
    End Function

    Public Shared Function 꾒꾨() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꿚() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾺() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾙() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꿡() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꿠() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꿁() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾁() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾕() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾥() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾿() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꿊() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꿟() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꾯() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꿋() As String
        Return String.Empty
    End Function

    Public Shared Function 꾆꾰() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾏() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꾦() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꾭() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꿛() As String
        Return String.Empty
    End Function

    Public Shared Function 꽵꿖() As String
        Return String.Empty
    End Function

    Public Shared Function 꾡꾎() As String
        Return String.Empty
    End Function

    Public Shared Function 꽻꿝() As String
        Return String.Empty
    End Function

    Public Shared Function 꾊꿝() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾮() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾎() As String
        Return String.Empty
    End Function

    Public Shared Function 꽲꾫() As String
        Return String.Empty
    End Function

    Public Shared Function 꾹꿖() As String
        Return String.Empty
    End Function

    Public Shared Function 꿚꽽() As String
        Return String.Empty
    End Function

    Public Shared Function 꾒꿖() As String
        Return String.Empty
    End Function

    Public Shared Function 꾪꿘() As String
        Return String.Empty
    End Function

    Public Shared Function 꽵꾚() As String
        Return String.Empty
    End Function

    Public Shared Function 꿕꾃() As String
        Return String.Empty
    End Function

    Public Shared Function 꽾꾯() As String
        Return String.Empty
    End Function

    Public Shared Function 꾹꾨() As String
        Return String.Empty
    End Function

    Public Shared Function 꽵꽬() As String
        Return String.Empty
    End Function

    Public Shared Function 꾛꽥() As String
        Return String.Empty
    End Function

    Public Shared Function 꾥꾻() As String
        Return String.Empty
    End Function

    Public Shared Function 꿟꾬() As String
        Return String.Empty
    End Function

    Public Shared Function 꿟꿉() As String
        Return String.Empty
    End Function

    Public Shared Function 꿟꽤() As String
        Return String.Empty
    End Function

    Public Shared Function 꾥꿐() As String
        Return String.Empty
    End Function

    Public Shared Function 꿟꽸() As String
        Return String.Empty
    End Function

    Public Shared Function 꽯꾨() As String
        Return String.Empty
    End Function

    Public Shared Function 꾹꽥() As String
        Return String.Empty
    End Function

    Public Shared Function 꾣꾳() As String
        Return String.Empty
    End Function

    Public Shared Function 꽲꿙() As String
        Return String.Empty
    End Function

    Public Shared Function 꿟꿡() As String
        Return String.Empty
    End Function

    Public Shared Function 꿟꾑() As String
        Return String.Empty
    End Function

    Public Shared Function 꿡꾃() As String
        Return String.Empty
    End Function

    Public Shared Function 꽻꾹() As String
        Return String.Empty
    End Function

    Public Shared Function 꽵꾁() As String
        Return String.Empty
    End Function

    Public Shared Function 꿁꾣() As String
        Return String.Empty
    End Function

    Public Shared Function 꿡꿅() As String
        Return String.Empty
    End Function

    Public Shared Function 꾥꿞() As String
        Return String.Empty
    End Function

    Public Shared Function 꾥꽬() As String
        Return String.Empty
    End Function

    Public Shared Function 꾥꾩() As String
        Return String.Empty
    End Function

    Public Shared Function 꾆꾈() As String
        Return String.Empty
    End Function

    Public Shared Function 꿄꽲() As String
        Return String.Empty
    End Function

    Public Shared Function 꾊꾨() As String
        Return String.Empty
    End Function

    Public Shared Function 꾥꽦() As String
        Return String.Empty
    End Function

    Public Shared Function 꾢꾩() As String
        Return String.Empty
    End Function

    Public Shared Function 꾥꾶() As String
        Return String.Empty
    End Function

    Public Shared Function 꾥꿇() As String
        Return String.Empty
    End Function

    Public Shared Function 꿄꿝() As String
        Return String.Empty
    End Function

    Public Shared Function 꿄꾀() As String
        Return String.Empty
    End Function

    Public Shared Function 꾝꾌() As String
        Return String.Empty
    End Function

    Public Shared Function 꿍꿂() As String
        Return String.Empty
    End Function

    Public Shared Function 꾝꽿() As String
        Return String.Empty
    End Function

    Public Shared Function BEArt() As String
        Return String.Empty
    End Function

    Public Shared Function NombreCodigo() As String
        Return String.Empty
    End Function

    Public Shared Function FormatoCodArt() As String
        Return String.Empty
    End Function

    Public Shared Function GrpBtnStock() As String
        Return String.Empty
    End Function

    Public Shared Function NombreBtnDeposito() As String
        Return String.Empty
    End Function

    Public Shared Function NombreNow() As String
        Return String.Empty
    End Function

    Public Shared Function DescripcionNow() As String
        Return String.Empty
    End Function

    Public Shared Function GrpBtnDesc() As String
        Return String.Empty
    End Function

    Public Shared Function NombreBtnDesc() As String
        Return String.Empty
    End Function

    Public Shared Function NombreListas() As String
        Return String.Empty
    End Function

    Public Shared Function DescripcionListas() As String
        Return String.Empty
    End Function

    Public Shared Function FormatoListas() As String
        Return String.Empty
    End Function

    Public Shared Function LisEdLin() As String
        Return String.Empty
    End Function

    Public Shared Function ParamModDePre() As String
        Return String.Empty
    End Function

    Public Shared Function ModDePre() As String
        Return String.Empty
    End Function

    Public Shared Function TipoCalculoPrecios() As String
        Return String.Empty
    End Function

    Public Shared Function PrecioFinalExtraido() As String
        Return String.Empty
    End Function

    Public Shared Function NombrePrecio() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' PrecioNeto and PrecioNeto_Snoop are different identifiers because of the underscore suffix.
    ''' Editing or renaming one has no effect on callers of the other.
    ''' </summary>
    Public Shared Function PrecioNeto() As String
        Return String.Empty
    End Function

    Public Shared Function PrecioNetoS() As String
        Return String.Empty
    End Function

    Public Shared Function NombreBonif() As String
        Return String.Empty
    End Function

    Public Shared Function DescripcionBonif() As String
        Return String.Empty
    End Function

    Public Shared Function NombreCantidad() As String
        Return String.Empty
    End Function

    Public Shared Function CenCosSubDetalle() As String
        Return String.Empty
    End Function

    Public Shared Function NombreCenCos() As String
        Return String.Empty
    End Function

    Public Shared Function FormatoCenCos() As String
        Return String.Empty
    End Function

    Public Shared Function NombreSubTot() As String
        Return String.Empty
    End Function

    Public Shared Function DescripcionSubTot() As String
        Return String.Empty
    End Function

    Public Shared Function NombreCosArt() As String
        Return String.Empty
    End Function

    Public Shared Function DescripcionCosArt() As String
        Return String.Empty
    End Function

    Public Shared Function NombreActCosto() As String
        Return String.Empty
    End Function

    Public Shared Function DescripcionActCosto() As String
        Return String.Empty
    End Function

    Public Shared Function NroDespacho() As String
        Return String.Empty
    End Function

    Public Shared Function DescNroDespacho() As String
        Return String.Empty
    End Function

    Public Shared Function ColumnaNroCno() As String
        Return String.Empty
    End Function

    Public Shared Function DescColumnaNroCno() As String
        Return String.Empty
    End Function

    Public Shared Function NombreSerieLote() As String
        Return String.Empty
    End Function

    Public Shared Function NombreResArt() As String
        Return String.Empty
    End Function

    Public Shared Function DescripcionResArt() As String
        Return String.Empty
    End Function

    Public Shared Function TextoResArt() As String
        Return String.Empty
    End Function

    Public Shared Function TagResArt() As String
        Return String.Empty
    End Function

    Public Shared Function NomComproHelper() As String
        Return String.Empty
    End Function

    Public Shared Function DescNomComproHelper() As String
        Return String.Empty
    End Function

    Public Shared Function DetCenCos() As String
        Return String.Empty
    End Function

    Public Shared Function DescDetCenCos() As String
        Return String.Empty
    End Function

    Public Shared Function IDConcepto() As String
        Return String.Empty
    End Function

    Public Shared Function DescIDConcepto() As String
        Return String.Empty
    End Function

    Public Shared Function Bonif() As String
        Return String.Empty
    End Function

    Public Shared Function DescBonif() As String
        Return String.Empty
    End Function

    Public Shared Function NroItem() As String
        Return String.Empty
    End Function

    Public Shared Function SinDescripcion() As String
        Return String.Empty
    End Function

    Public Shared Function DescuentoEsPorcentaje() As String
        Return String.Empty
    End Function

    Public Shared Function DescDescuentoEsPorcentaje() As String
        Return String.Empty
    End Function

    Public Shared Function DescuentoPorcentajeUnitario() As String
        Return String.Empty
    End Function

    Public Shared Function DescDescuentoPorcentajeUnitario() As String
        Return String.Empty
    End Function

    Public Shared Function DescuentoImporteUnitario() As String
        Return String.Empty
    End Function

    Public Shared Function DescDescuentoImporteUnitario() As String
        Return String.Empty
    End Function

    Public Shared Function PorcDescuento1() As String
        Return String.Empty
    End Function

    Public Shared Function PorcDescuento2() As String
        Return String.Empty
    End Function

    Public Shared Function ValDescuento() As String
        Return String.Empty
    End Function

    Public Shared Function ValDescuentoUnit_Snoop() As String
        Return String.Empty
    End Function

    Public Shared Function IDComproSeleRPC() As String
        Return String.Empty
    End Function

    Public Shared Function PorcIva() As String
        Return String.Empty
    End Function

    Public Shared Function PrecioNeto_Snoop() As String
        Return String.Empty
    End Function

    Public Shared Function ColOcultaArt1() As String
        Return String.Empty
    End Function

    Public Shared Function ColOcultaArt2() As String
        Return String.Empty
    End Function

    Public Shared Function ColOcultaArt3() As String
        Return String.Empty
    End Function

    Public Shared Function ColOcultaArt4() As String
        Return String.Empty
    End Function

    Public Shared Function ColOcultaArt5() As String
        Return String.Empty
    End Function

    Public Shared Function ColOcultaArt6() As String
        Return String.Empty
    End Function

    Public Shared Function Cantidad() As String
        Return String.Empty
    End Function

    Public Shared Function CodArt() As String
        Return String.Empty
    End Function

    Public Shared Function PrecioOriginal() As String
        Return String.Empty
    End Function

    Public Shared Function CambCotFac() As String
        Return String.Empty
    End Function

    Public Shared Function ArtVendido() As String
        Return String.Empty
    End Function

    Public Shared Function DescNroItem() As String
        Return String.Empty
    End Function

    Public Shared Function Importe() As String
        Return String.Empty
    End Function

    Public Shared Function NombreImporte() As String
        Return String.Empty
    End Function

    Public Shared Function NroCupon() As String
        Return String.Empty
    End Function

    Public Shared Function IdCuponTar() As String
        Return String.Empty
    End Function

    Public Shared Function DescIdCuponTar() As String
        Return String.Empty
    End Function

    Public Shared Function NroCup() As String
        Return String.Empty
    End Function

    Public Shared Function DescNroCup() As String
        Return String.Empty
    End Function

    Public Shared Function Plan() As String
        Return String.Empty
    End Function

    Public Shared Function DescPlan() As String
        Return String.Empty
    End Function

    Public Shared Function IdTarjeta() As String
        Return String.Empty
    End Function

    Public Shared Function DescIdTarjeta() As String
        Return String.Empty
    End Function

    Public Shared Function FechaPago_Snoop() As String
        Return String.Empty
    End Function

    Public Shared Function DescFechaPago_Snoop() As String
        Return String.Empty
    End Function

    Public Shared Function NumeroTarjeta() As String
        Return String.Empty
    End Function

    Public Shared Function DescNumeroTarjeta() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' Visual Basic compares identifiers without regard to letter case. FECHA would therefore clash
    ''' with any new member spelled Fecha or fecha in this class, and the same applies to DETALLE
    ''' and NUMERODEID.
    ''' </summary>
    Public Shared Function FECHA() As String
        Return String.Empty
    End Function

    Public Shared Function CodigoSeguridad() As String
        Return String.Empty
    End Function

    Public Shared Function DescCodigoSeguridad() As String
        Return String.Empty
    End Function

    Public Shared Function Senia() As String
        Return String.Empty
    End Function

    Public Shared Function DescSenia() As String
        Return String.Empty
    End Function

    Public Shared Function Poseedor() As String
        Return String.Empty
    End Function

    Public Shared Function DescPoseedor() As String
        Return String.Empty
    End Function

    Public Shared Function FechaPago() As String
        Return String.Empty
    End Function

    Public Shared Function DescFechaPago() As String
        Return String.Empty
    End Function

    Public Shared Function Recibio() As String
        Return String.Empty
    End Function

    Public Shared Function DescRecibio() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' Bool is an ordinary identifier in Visual Basic rather than a keyword, since the keyword is
    ''' Boolean. It needs no square brackets, and the function's return type is String like every
    ''' other member here.
    ''' </summary>
    Public Shared Function Bool() As String
        Return String.Empty
    End Function

    Public Shared Function NUMERODEID() As String
        Return String.Empty
    End Function

    Public Shared Function DescLin() As String
        Return String.Empty
    End Function

    Public Shared Function DescripcionDescLin() As String
        Return String.Empty
    End Function

    Public Shared Function CotiTrans() As String
        Return String.Empty
    End Function

    Public Shared Function DescCotiTrans() As String
        Return String.Empty
    End Function

    Public Shared Function Moneda_Snoop() As String
        Return String.Empty
    End Function

    Public Shared Function DescMonSTr() As String
        Return String.Empty
    End Function

    Public Shared Function DETALLE() As String
        Return String.Empty
    End Function

    Public Shared Function CotizacionTrans() As String
        Return String.Empty
    End Function

    Public Shared Function CotiCapTrans() As String
        Return String.Empty
    End Function

    Public Shared Function FormatoImporteMoneda() As String
        Return String.Empty
    End Function

    Public Shared Function Importe_Snoop() As String
        Return String.Empty
    End Function

    Public Shared Function ImportTrans() As String
        Return String.Empty
    End Function

    Public Shared Function ValorizadoEnPesoSnoop() As String
        Return String.Empty
    End Function

    Public Shared Function ValorizadoEnPesoSnoopS() As String
        Return String.Empty
    End Function

    Public Shared Function TotalTransferenciaMonedaExtranjera_Snoop() As String
        Return String.Empty
    End Function

    Public Shared Function TotalMonExtTrans() As String
        Return String.Empty
    End Function

    Public Shared Function TotalTransferencia_Snoop() As String
        Return String.Empty
    End Function

    Public Shared Function TotalTransferencia() As String
        Return String.Empty
    End Function

    Public Shared Function NombreMon() As String
        Return String.Empty
    End Function

    Public Shared Function DescMonS() As String
        Return String.Empty
    End Function

    Public Shared Function IDComproTransferencia() As String
        Return String.Empty
    End Function

    Public Shared Function IDDetaComproTransferencia() As String
        Return String.Empty
    End Function

    Public Shared Function CampoCantidad() As String
        Return String.Empty
    End Function

    Public Shared Function TituloCompHijos() As String
        Return String.Empty
    End Function

    Public Shared Function FinalEnHijo() As String
        Return String.Empty
    End Function

    Public Shared Function FinalHijo() As String
        Return String.Empty
    End Function

    Public Shared Function CantidadHijo() As String
        Return String.Empty
    End Function

    Public Shared Function BrutoPercIngBru() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' A function added here must not match any existing name in this class, in any letter case,
    ''' unless it differs in parameters. Every existing member takes none, so a second parameterless
    ''' function with the same name is a duplicate definition.
    ''' </summary>
    Public Shared Function NetoPercIngBru() As String
        Return String.Empty
    End Function

End Class
