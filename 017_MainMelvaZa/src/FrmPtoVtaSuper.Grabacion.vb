' Builds the payment-entry dialog shown before a sale is saved, and switches the point of sale
' between its two operating modes. MostrarDialogGrabacion stores the requested mode in the shared
' GrabandoIntegrado flag and runs ControlarTodo as a gate. Only after that check passes does it
' fill the shared dialog field with one of two item layouts and show it at 700 by 600.
' CambiarModoVta flips UseCase between two labels and then rebuilds the form and reprices, so
' those calls must come after UseCase changes.
Imports MainMelvaZa.PDV
Imports BaseForms.FuncionesGrales
Imports System.Math
Imports BE
Imports BE.DataEstatica
Imports BaseForms
Imports System.Data.Entity


Partial Public Class FrmPtoVtaSuper
    Inherits BaseForms.FrmBase
    ''' <summary>
    ''' The modoIntegrado flag picks the layout. True gives a two-column layout with card, cheque,
    ''' current-account, amount and rate blocks. False gives a three-column layout that starts with
    ''' work-material and loyalty blocks and has no card block.
    ''' </summary>
    Private Sub MostrarDialogGrabacion(ByVal modoIntegrado As Boolean)
        ' The flag is set before ControlarTodo runs, so it keeps the requested mode even when
        ' validation fails and the method exits without building a dialog.
        GrabandoIntegrado = modoIntegrado
        ' When the checks fail nothing is built, and whatever the shared dialog field held before
        ' is left as it was.
        If Not ControlarTodo() Then Exit Sub
        ' Each call that passes validation adds its items to a new Dialogos instance stored in the
        ' shared dialog field.
        dialog = New BaseForms.Dialogos
        With dialog
            If modoIntegrado Then
                .Nombre = NOM_FRMPAGOINTEGRADO
                .Titulo = C_INGRESO_PAGO_INTEGRADO
                .Tipo = TiposDeDialogos.Blanco
                .Estado = EstadosPanel.Blanco
                .DPTipoCabecera = Krypton.Navigator.NavigatorMode.HeaderGroupTab
                .DPColspan = 2
                .fuente = fontNormal
                .CancelarOnEscape = True
                .ItemsDP.Add(C_FPAGO, PRESENTAR, TiposDeControl.Titulo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                .ItemsDP.Add(C_MONEDA, "", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                ' The three card-related items take Not HayTarjetasPosnet as their last argument,
                ' so it is True when there are no POSnet cards and False when there are; the same
                ' flag later decides which item gets focus.
                .ItemsDP.Add(C_REQUIEROAUTO, PRESENTAR, TiposDeControl.CheckBox, 0, True, Nothing, Nothing, Nothing, Nothing, Not HayTarjetasPosnet).Presentacion = TiposDePresentacion.replicable
                .ItemsDP.Add(C_AUTORIZACION, C_INT, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, Not HayTarjetasPosnet).Presentacion = TiposDePresentacion.replicable
                .ItemsDP.Add(C_CUPON, C_STR, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, Not HayTarjetasPosnet).Presentacion = TiposDePresentacion.replicable
                .ItemsDP.Add(C_FPAGO, C_CHEQUE, TiposDeControl.Titulo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                .ItemsDP.Add(C_MONEDA, "", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                ' The barcode item's last argument follows Not ConMercadoPagoQR, the same way in
                ' both layouts.
                .ItemsDP.Add(C_CODIGOBARRA, C_STR, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, Not ConMercadoPagoQR).Presentacion = TiposDePresentacion.replicable

                .ItemsDP.Add(C_FPAGO, C_CUENTA_CORRIENTE, TiposDeControl.Titulo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                ' The balance item is kept in a variable because SoloLectura and Presentacion are
                ' set after Add returns, making the balance display-only here.
                Dim itemsaldo As DataItem = .ItemsDP.Add(C_SALDO, C_DOUBLE, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                itemsaldo.SoloLectura = True
                itemsaldo.Presentacion = TiposDePresentacion.replicable

                .ItemsDP.Add(C_OBSERVACIONES, pBUSCAR, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False).Presentacion = TiposDePresentacion.replicable

                .ItemsDP.Add(C_MONEDA, "", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                ' In this layout, the amount and rate items are the only ones given a constant
                ' True as the last argument.
                .ItemsDP.Add(C_IMPORTE, C_DECIMAL, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, True).Presentacion = TiposDePresentacion.replicable
                .ItemsDP.Add(C_MONEDA, "", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                .ItemsDP.Add(C_COTIZACION, C_NUMERICO, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, True).Presentacion = TiposDePresentacion.replicable
                ' F1, F2 and F3 map to confirm, cancel and print; the other layout adds the same
                ' three buttons.
                .ItemsBT.Add(C_F1_BT, C_CONFIRMAR, BaseForms.TiposDeControl.Boton)
                .ItemsBT.Add(C_F2_BT, C_CANCELAR, BaseForms.TiposDeControl.Boton)
                .ItemsBT.Add(C_F3_BT, C_IMPRIMIR, BaseForms.TiposDeControl.Boton)
                ' With POSnet cards the focus starts on the authorization checkbox; without them
                ' it starts on the observations box.
                If HayTarjetasPosnet Then
                    .ItemFocus = C_REQUIEROAUTO
                Else
                    .ItemFocus = C_OBSERVACIONES
                End If
                .Mostrar("", 700, 600)
            Else
                .Nombre = NOM_FRMPAGOINTEGRADO
                .Titulo = C_INGRESO_PAGO_INTEGRADO
                .Tipo = TiposDeDialogos.Blanco
                .Estado = EstadosPanel.Blanco
                .DPTipoCabecera = Krypton.Navigator.NavigatorMode.HeaderGroupTab
                ' Three columns here, against two in the integrated layout.
                .DPColspan = 3
                .fuente = fontNormal
                .CancelarOnEscape = True
                .ItemsDP.Add(C_FPAGO, C_MATERIALES_DE_TRABAJO, TiposDeControl.Titulo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                ' This checkbox takes an extra trailing argument of 3, equal to this layout's
                ' DPColspan, which the integrated layout's items do not pass.
                .ItemsDP.Add(C_USA_MATERIAL, PRESENTAR, TiposDeControl.CheckBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 3).Presentacion = TiposDePresentacion.replicable
                ' The material id item is hidden and kept in a variable so Presentacion and Oculto
                ' can be set after Add; the visible description item that follows gets the initial
                ' focus.
                Dim itemBTMaterial As DataItem = .ItemsDP.Add(C_ID_MATERIAL_DE_TRABAJO, C_INT, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                itemBTMaterial.Presentacion = TiposDePresentacion.replicable
                itemBTMaterial.Oculto = True
                .ItemsDP.Add(C_DESCRIPCION_MATERIAL, C_STR, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False).Presentacion = TiposDePresentacion.replicable
                .ItemsDP.Add(C_FPAGO, C_FIDELIZACION, TiposDeControl.Titulo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                .ItemsDP.Add(C_USA_FIDELIZACION, PRESENTAR, TiposDeControl.CheckBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 3).Presentacion = TiposDePresentacion.replicable
                ' Same hidden-id pattern as the material block, here for the loyalty id, followed
                ' by its visible description item.
                Dim itemBTFidel As DataItem = .ItemsDP.Add(C_ID_FIDELIZACION, C_INT, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                itemBTFidel.Presentacion = TiposDePresentacion.replicable
                itemBTFidel.Oculto = True
                .ItemsDP.Add(C_DESCRIPCION_FIDELIZACION, C_STR, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False).Presentacion = TiposDePresentacion.replicable
                .ItemsDP.Add(C_FPAGO, C_CHEQUE, TiposDeControl.Titulo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                .ItemsDP.Add(C_MONEDA, "", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                .ItemsDP.Add(C_MONEDA, "", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                .ItemsDP.Add(C_CODIGOBARRA, C_STR, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, Not ConMercadoPagoQR).Presentacion = TiposDePresentacion.replicable
                .ItemsDP.Add(C_FPAGO, C_CUENTA_CORRIENTE, TiposDeControl.Titulo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                .ItemsDP.Add(C_MONEDA, "", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                Dim itemsaldo As DataItem = .ItemsDP.Add(C_SALDO, C_DOUBLE, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                itemsaldo.SoloLectura = True : itemsaldo.Presentacion = TiposDePresentacion.replicable
                .ItemsDP.Add(C_OBSERVACIONES, pBUSCAR, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False).Presentacion = TiposDePresentacion.replicable
                .ItemsDP.Add(C_MONEDA, "", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                .ItemsDP.Add(C_MONEDA, "", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                .ItemsDP.Add(C_IMPORTE, C_DECIMAL, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, True).Presentacion = TiposDePresentacion.replicable
                .ItemsDP.Add(C_MONEDA, "", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                .ItemsDP.Add(C_MONEDA, "", TiposDeControl.Combo, 0, True, Nothing, Nothing, Nothing, Nothing, False)
                .ItemsDP.Add(C_COTIZACION, C_NUMERICO, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, True).Presentacion = TiposDePresentacion.replicable

                .ItemsBT.Add(C_F1_BT, C_CONFIRMAR, BaseForms.TiposDeControl.Boton)
                .ItemsBT.Add(C_F2_BT, C_CANCELAR, BaseForms.TiposDeControl.Boton)
                .ItemsBT.Add(C_F3_BT, C_IMPRIMIR, BaseForms.TiposDeControl.Boton)
                ' Focus goes to the material description whatever HayTarjetasPosnet holds, since
                ' this layout has no card block.
                .ItemFocus = C_DESCRIPCION_MATERIAL
                .Mostrar("", 700, 600)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Toggles UseCase: if it equals the first label it becomes the second, otherwise it becomes
    ''' the first, so any unexpected value falls back to the first. With the default pair, UseCase
    ''' equal to C_DESCRIPTIVO becomes PRIORIDAD, and any other value becomes C_DESCRIPTIVO.
    ''' </summary>
    Private Sub CambiarModoVta()
        Dim M1, M2 As String
        M1 = C_DESCRIPTIVO : M2 = PRIORIDAD

        ' When Setear returns True for MODOPTOVTA, TEXTO1_ and TEXTO2_ replace the default pair;
        ' otherwise the defaults stay.
        If Ent.PH.Setear(MODOPTOVTA) Then
            M1 = Ent.PH.TEXTO1_ : M2 = Ent.PH.TEXTO2_
        End If

        If (UseCase = M1) Then UseCase = M2 Else UseCase = M1
        ' The form is reinitialized with True and the prices recalculated only after UseCase has
        ' changed, so both work from the new mode; running them before the assignment would use
        ' the old one.
        InicializarForm(True)
        ActualizarPrecios()
    End Sub
End Class
