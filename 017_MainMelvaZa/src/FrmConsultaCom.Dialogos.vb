' Fills and saves the header-edit dialog of the voucher shown in the query form, working on either
' the accounting voucher CCon or the non-accounting voucher CNoCon depending on the ComproHelper
' flags. When an item asks for its default value, the matching field of the loaded voucher is
' copied into it, and the item is enabled or disabled by voucher type and user permission.
' Pressing Enter in the transport finder resets the driver and vehicle items. Clicking Modificar
' compares every item with the voucher, copies the changed values into it and builds before and
' after text in LogDatosViejos and LogDatosNuevos. It then saves through ModificarDatos or
' ModificarAplicado with a LOGS record, closes the dialog and calls Consultar again. NroCom is
' captured while defaults are loaded and read again when saving, so the default handler must run
' before Modificar.
Imports BE_Comprobantes
Imports BaseForms
Imports BE_Contabilidad
Imports DocumentFormat.OpenXml.Office2010.Excel

Imports Telerik.WinControls.UI
Partial Public Class FrmConsultaCom
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Raised for each dialog item that needs an initial value, and d.Nombre picks the voucher
    ''' field. The two blocks are tested with separate Ifs rather than ElseIf, so the flag that is
    ''' set decides the source object. If neither flag is set, the items keep whatever the dialog
    ''' already holds.
    ''' </summary>
    Private Sub Dialog_DP_NecesitoValorPorDefectoEvent(ByVal d As BaseForms.DataItem) Handles Dialogos1.DP_NecesitoValorPorDefectoEvent

        With Dialogos1
            If ComproHelper.EsContable Then
                Select Case d.Nombre
                    Case Tags.fecha
                        d.Valor = CCon.Cab.FECHA_
                        ' The date of a sales voucher is shown but cannot be edited; every other
                        ' voucher type may change it.
                        d.Control.Enabled = Not CCon.EsVentas
                    Case Tags.FechaVen
                        d.Valor = CCon.Cab.FECVEN_

                    Case Tags.NroCom
                        ' The control is kept in NroCom because the Modificar handler later reads
                        ' NroCom.TextoAGrabar instead of going through ItemsDP.
                        NroCom = d.Control
                        NroCom.PtoVta = CCon.PtoVta
                        NroCom.Numero = CCon.Numero
                        NroCom.Letra = CCon.Letra
                        ' Editable with the general full-edit permission, or with the permission
                        ' whose name is the edit tag followed by this voucher's code. OrElse skips
                        ' the second lookup when the first one succeeds.
                        NroCom.Enabled = Ent.UH.TienePermiso(Tags.User_ModifConsulta_Completa) OrElse
                                            Ent.UH.TienePermiso(Tags.User_ModifConsulta & CCon.Codigo)
                    Case Tags.Obs
                        d.Valor = CCon.Cab.OBSERV_
                    Case Tags.nroCae
                        d.Valor = CCon.Cab.NROCAE_
                        ' The CAE number and CAE date can only be edited on sales or purchase
                        ' vouchers.
                        d.Control.Enabled = CCon.EsVentas Or CCon.EsCompras
                    Case Tags.fechaCae
                        d.Valor = CCon.Cab.FECCAE_
                        d.Control.Enabled = CCon.EsVentas Or CCon.EsCompras
                    Case Tags.Vend
                        ' A seller id of 0 means the voucher has no seller, so the item is
                        ' disabled and left at its default instead of being set to 0.
                        If CCon.MV.VENDED_ = 0 Then
                            d.Control.Enabled = False
                        Else
                            d.Valor(True) = CCon.MV.VENDED_
                        End If
                    Case Tags.Ctvo
                        ' For accounting vouchers the deposit id comes from the entry object Asi,
                        ' not from the header. Its edit right is the permission for changing entry
                        ' number and date.
                        d.Valor(True) = CCon.Asi.DEPOSI_
                        d.Control.Enabled = Ent.UH.TienePermiso(Tags.User_Modif_NumAsiFecha)
                End Select
            End If
            ' The non-accounting branch loads the seller without the zero check and adds the
            ' state, transport, driver, vehicle and dispatch items, none of which the accounting
            ' branch fills.
            If ComproHelper.EsNOContable Then
                Select Case d.Nombre
                    Case Tags.fecha
                        d.Valor = CNoCon.Cab.FECHA_
                        d.Control.Enabled = Not CNoCon.EsVentas
                    Case Tags.FechaVen
                        d.Valor = CNoCon.Cab.FECVEN_

                    Case Tags.NroCom
                        NroCom = d.Control
                        NroCom.PtoVta = CNoCon.PtoVta
                        NroCom.Numero = CNoCon.Numero
                        NroCom.Letra = CNoCon.Letra
                        NroCom.Enabled = Ent.UH.TienePermiso(Tags.User_ModifConsulta_Completa) OrElse
                                        Ent.UH.TienePermiso(Tags.User_ModifConsulta & CNoCon.Codigo)

                    Case Tags.Obs
                        d.Valor = CNoCon.Cab.OBSERV_
                    Case Tags.Vend
                        d.Valor(True) = CNoCon.Cab.VENDED_
                    Case Tags.Ctvo
                        d.Valor(True) = CNoCon.Cab.DEPOSI_
                        d.Control.Enabled = Ent.UH.TienePermiso(Tags.User_Modif_NumAsiFecha)
                    Case Tags.Estado
                        d.Valor(True) = CNoCon.Cab.ESTADO_
                        ' Whether the state may be changed is decided per voucher code by
                        ' TienePermisoCambiarEstado.
                        d.Control.Enabled = TienePermisoCambiarEstado(CNoCon.Codigo)
                    Case Tags.NumTra
                        d.Valor(True) = CNoCon.MovTran.NUMTRA_
                    Case Tags.Chofer
                        ' The driver finder is reloaded before the stored driver id is assigned;
                        ' the vehicle below follows the same order.
                        Dialogos1.DP.RecargarBuscadorHelper(Dialogos1.DP.items(Tags.Chofer))
                        d.Valor(True) = CNoCon.MovTran.NUMCHO_
                    Case Tags.Vehiculo
                        Dialogos1.DP.RecargarBuscadorHelper(Dialogos1.DP.items(Tags.Vehiculo))
                        d.Valor(True) = CNoCon.MovTran.NUMVEH_
                    Case Tags.Despacho
                        d.Valor = CNoCon.Cab.NRODES_
                        d.Control.Enabled = CNoCon.EsVentas Or CNoCon.EsCompras

                End Select
            End If

        End With
    End Sub

    ''' <summary>
    ''' When Enter is pressed in the transport finder, the driver and vehicle lists are reloaded and
    ''' both selections are reset to TagSinSeleccion, so the driver and vehicle of the previous
    ''' transport are not kept.
    ''' </summary>
    Private Sub Dialog_DP_BuscadorPresionaEnter(d As BaseForms.DataItem) Handles Dialogos1.Dialog_BuscadorPresionaEnterEvent
        Select Case d.Nombre
            Case Tags.NumTra
                Dialogos1.DP.RecargarBuscadorHelper(Dialogos1.DP.items(Tags.Chofer))
                Dialogos1.DP.RecargarBuscadorHelper(Dialogos1.DP.items(Tags.Vehiculo))
                Dialogos1.DP.items(Tags.Chofer).Valor = TagSinSeleccion
                Dialogos1.DP.items(Tags.Vehiculo).Valor = TagSinSeleccion
        End Select
    End Sub

    ''' <summary>
    ''' Only the Modificar option does anything; any other option name falls through the Select.
    ''' </summary>
    Private Sub Dialog_HizoClick(ByVal d As BaseForms.DataItem) Handles Dialogos1.BTOpciones_HizoClick

        Select Case d.Nombre
            Case Tags.Modificar
                Try
                    ' msjError receives the text shown when the save call returns False.
                    Dim msjError As String = ""
                    ' The state change is tracked separately so it can be logged on its own after
                    ' a successful save; only the non-accounting branch sets these.
                    Dim HuboCambioEstado As Boolean = False
                    Dim oldEstado As Short
                    Dim newEstado As Short

                    ' Both log strings start at TagSinSeleccion and every changed field appends to
                    ' both. If LogDatosNuevos is still TagSinSeleccion at the end, nothing changed
                    ' and the save is skipped.
                    LogDatosNuevos = TagSinSeleccion
                    LogDatosViejos = TagSinSeleccion
                    Dim o As LOGS
                    If ComproHelper.EsContable Then
                        With Dialogos1
                            ' Each field follows the same order: compare, append the old value,
                            ' assign the dialog value, then append the new one. Appending before
                            ' and after the assignment is what puts the old value in one string
                            ' and the new value in the other.
                            If CCon.Cab.FECHA_ <> .ItemsDP(Tags.fecha).ValDateTime Then
                                LogDatosViejos &= Tags.antesDe & CCon.Cab.FECHA_ & DosPt
                                CCon.Cab.FECHA_ = .ItemsDP(Tags.fecha).ValDateTime
                                LogDatosNuevos &= Tags.antesDe & CCon.Cab.FECHA_ & DosPt
                            End If
                            If CCon.Cab.FECVEN_ <> .ItemsDP(Tags.FechaVen).ValDateTime Then
                                LogDatosViejos &= Tags.antesDe2 & CCon.Cab.FECVEN_ & DosPt
                                CCon.Cab.FECVEN_ = .ItemsDP(Tags.FechaVen).ValDateTime
                                LogDatosNuevos &= Tags.antesDe2 & CCon.Cab.FECVEN_ & DosPt
                            End If
                            ' The comparison uses the NroCom control captured by the default
                            ' handler. If that case never ran, NroCom is unset and the error is
                            ' caught by the Catch below.
                            If CCon.Cab.NROCOM_ <> NroCom.TextoAGrabar Then
                                LogDatosViejos &= Tags.antesDe3 & CCon.Cab.NROCOM_ & DosPt
                                CCon.Cab.NROCOM_ = NroCom.TextoAGrabar
                                LogDatosNuevos &= Tags.antesDe3 & CCon.Cab.NROCOM_ & DosPt
                            End If

                            If CCon.Cab.OBSERV_ <> .ItemsDP(Tags.Obs).ValString Then
                                LogDatosViejos &= Tags.antesDe5 & CCon.Cab.OBSERV_ & DosPt
                                CCon.Cab.OBSERV_ = .ItemsDP(Tags.Obs).ValString
                                LogDatosNuevos &= Tags.antesDe5 & CCon.Cab.OBSERV_ & DosPt
                            End If
                            If CCon.Cab.NROCAE_ <> .ItemsDP(Tags.nroCae).ValString Then
                                LogDatosViejos &= Tags.antesDe6 & CCon.Cab.NROCAE_ & DosPt
                                CCon.Cab.NROCAE_ = .ItemsDP(Tags.nroCae).ValString
                                LogDatosNuevos &= Tags.antesDe6 & CCon.Cab.NROCAE_ & DosPt
                            End If
                            If CCon.Cab.FECCAE_ <> .ItemsDP(Tags.fechaCae).ValDateTime Then
                                LogDatosViejos &= Tags.antesDe7 & CCon.Cab.FECCAE_ & DosPt
                                CCon.Cab.FECCAE_ = .ItemsDP(Tags.fechaCae).ValDateTime
                                LogDatosNuevos &= Tags.antesDe7 & CCon.Cab.FECCAE_ & DosPt
                            End If
                            ' For example, seller 3 changed to 7 adds antesDe4 & "3" & DosPt to
                            ' LogDatosViejos and antesDe4 & "7" & DosPt to LogDatosNuevos.
                            If CCon.MV.VENDED_ <> .ItemsDP(Tags.Vend).ValInt16 Then
                                LogDatosViejos &= Tags.antesDe4 & CCon.MV.VENDED_ & DosPt
                                CCon.MV.VENDED_ = .ItemsDP(Tags.Vend).ValInt16
                                LogDatosNuevos &= Tags.antesDe4 & CCon.MV.VENDED_ & DosPt
                            End If

                            ' In accounting vouchers the deposit is compared and written on Asi,
                            ' matching where the default handler read it.
                            If CCon.Asi.DEPOSI_ <> .ItemsDP(Tags.Ctvo).ValInt16 Then
                                LogDatosViejos &= BR & "id. deposito: antes: " & CCon.Asi.DEPOSI_ & DosPt
                                CCon.Asi.DEPOSI_ = .ItemsDP(Tags.Ctvo).ValInt16
                                LogDatosNuevos &= BR & "id. deposito: antes: " & CCon.Asi.DEPOSI_ & DosPt

                            End If

                            ' The log record is built before knowing whether anything changed. For
                            ' accounting vouchers its key is the entry number ASIENT_. Its text
                            ' puts the new values after fueCambiadoDe and the old values after
                            ' aEso.
                            Dim lc As New LOGS(Ent)
                            lc.CASOUS_ = LOGGRP.CambiosEnComprobantes
                            lc.PKNUME_ = CCon.Cab.ASIENT_
                            lc.OBSERV_ = "Consulta/Modificacion de: " & CCon.DescriCorta & " Nro: " & CCon.NroComMostrar & Tags.fueCambiadoDe & LogDatosNuevos & Tags.aEso & LogDatosViejos
                            o = lc
                            ' When no field changed, the dialog is only closed, with no save and
                            ' no message.
                            If LogDatosNuevos <> TagSinSeleccion Then
                                ' The voucher fields were already overwritten above, so a failed
                                ' save leaves the in-memory voucher holding the dialog values
                                ' while the dialog stays open with msjError. On success the dialog
                                ' closes and Consultar runs again.
                                If CCon.ModificarDatos(msjError, o) Then
                                    .Cerrar()

                                    FrmBase.MsgBox(Tags.Actualizado, MsgBoxStyle.Information, Tags.Atencion,, TagSinSeleccion)
                                    Consultar()

                                Else
                                    FrmBase.MsgBox(msjError, MsgBoxStyle.Exclamation, Tags.Atencion,, TagSinSeleccion)
                                End If
                            Else
                                .Cerrar()
                            End If
                        End With
                    ElseIf ComproHelper.EsNOContable Then
                        With Dialogos1
                            ' The non-accounting branch repeats the compare, append, assign and
                            ' append pattern on CNoCon.Cab. The seller and deposit are read from
                            ' the header here, not from MV or Asi.
                            If CNoCon.Cab.FECHA_ <> .ItemsDP(Tags.fecha).ValDateTime Then
                                LogDatosViejos &= Tags.antesDe & CNoCon.Cab.FECHA_ & DosPt
                                CNoCon.Cab.FECHA_ = .ItemsDP(Tags.fecha).ValDateTime
                                LogDatosNuevos &= Tags.antesDe & CNoCon.Cab.FECHA_ & DosPt
                            End If
                            If CNoCon.Cab.FECVEN_ <> .ItemsDP(Tags.FechaVen).ValDateTime Then
                                LogDatosViejos &= Tags.antesDe2 & CNoCon.Cab.FECVEN_ & DosPt
                                CNoCon.Cab.FECVEN_ = .ItemsDP(Tags.FechaVen).ValDateTime
                                LogDatosNuevos &= Tags.antesDe2 & CNoCon.Cab.FECVEN_ & DosPt
                            End If
                            If CNoCon.Cab.NROCOM_ <> NroCom.TextoAGrabar Then
                                LogDatosViejos &= Tags.antesDe3 & CNoCon.Cab.NROCOM_ & DosPt
                                CNoCon.Cab.NROCOM_ = NroCom.TextoAGrabar
                                LogDatosNuevos &= Tags.antesDe3 & CNoCon.Cab.NROCOM_ & DosPt
                            End If

                            If CNoCon.Cab.OBSERV_ <> .ItemsDP(Tags.Obs).ValString Then
                                LogDatosViejos &= Tags.antesDe5 & CNoCon.Cab.OBSERV_ & DosPt
                                CNoCon.Cab.OBSERV_ = .ItemsDP(Tags.Obs).ValString
                                LogDatosNuevos &= Tags.antesDe5 & CNoCon.Cab.OBSERV_ & DosPt
                            End If

                            If CNoCon.Cab.VENDED_ <> .ItemsDP(Tags.Vend).ValInt16 Then
                                LogDatosViejos &= Tags.antesDe4 & CNoCon.Cab.VENDED_ & DosPt
                                CNoCon.Cab.VENDED_ = .ItemsDP(Tags.Vend).ValInt16
                                LogDatosNuevos &= Tags.antesDe4 & CNoCon.Cab.VENDED_ & DosPt
                            End If

                            If CNoCon.Cab.DEPOSI_ <> .ItemsDP(Tags.Ctvo).ValInt16 Then
                                LogDatosViejos &= BR & "id. deposito: antes: " & CNoCon.Cab.DEPOSI_ & DosPt
                                CNoCon.Cab.DEPOSI_ = .ItemsDP(Tags.Ctvo).ValInt16
                                LogDatosNuevos &= BR & "id. deposito: antes: " & CNoCon.Cab.DEPOSI_ & DosPt
                            End If

                            ' The old and new state are saved before the header is overwritten,
                            ' because GrabarLogCambioEstado needs both after the save.
                            If CNoCon.Cab.ESTADO_ <> .ItemsDP(Tags.Estado).ValInt16 Then
                                oldEstado = CNoCon.Cab.ESTADO_
                                newEstado = .ItemsDP(Tags.Estado).ValInt16
                                HuboCambioEstado = True

                                LogDatosViejos &= BR & "Estado: antes: " & CNoCon.Cab.ESTADO_ & DosPt
                                CNoCon.Cab.ESTADO_ = .ItemsDP(Tags.Estado).ValInt16
                                LogDatosNuevos &= BR & "Estado: antes: " & CNoCon.Cab.ESTADO_ & DosPt
                            End If

                            ' Transport, driver and vehicle are compared only when the voucher has
                            ' transport data. Otherwise those dialog items are ignored.
                            If CNoCon.ConTransportes Then
                                ' These three ids are read as Int32, while seller, deposit and
                                ' state are read as Int16.
                                If CNoCon.MovTran.NUMTRA_ <> .ItemsDP(Tags.NumTra).ValInt32 Then
                                    LogDatosViejos &= BR & "transporte: antes: " & CNoCon.MovTran.NUMTRA_ & DosPt
                                    CNoCon.MovTran.NUMTRA_ = .ItemsDP(Tags.NumTra).ValInt32
                                    LogDatosNuevos &= BR & "transporte: antes: " & CNoCon.MovTran.NUMTRA_ & DosPt
                                End If
                                If CNoCon.MovTran.NUMCHO_ <> .ItemsDP(Tags.Chofer).ValInt32 Then
                                    LogDatosViejos &= BR & "chofer: antes: " & CNoCon.MovTran.NUMCHO_ & DosPt
                                    CNoCon.MovTran.NUMCHO_ = .ItemsDP(Tags.Chofer).ValInt32
                                    LogDatosNuevos &= BR & "chofer: antes: " & CNoCon.MovTran.NUMCHO_ & DosPt
                                End If
                                If CNoCon.MovTran.NUMVEH_ <> .ItemsDP(Tags.Vehiculo).ValInt32 Then
                                    LogDatosViejos &= BR & "vehículo: antes: " & CNoCon.MovTran.NUMVEH_ & DosPt
                                    CNoCon.MovTran.NUMVEH_ = .ItemsDP(Tags.Vehiculo).ValInt32
                                    LogDatosNuevos &= BR & "vehículo: antes: " & CNoCon.MovTran.NUMVEH_ & DosPt
                                End If
                            End If

                            If CNoCon.Cab.NRODES_ <> .ItemsDP(Tags.Despacho).ValString Then
                                LogDatosViejos &= BR & "Nro Despacho Autorizado: antes: " & CNoCon.Cab.NRODES_ & DosPt
                                CNoCon.Cab.NRODES_ = .ItemsDP(Tags.Despacho).ValString
                                LogDatosNuevos &= BR & "Nro Despacho Autorizado: antes: " & CNoCon.Cab.NRODES_ & DosPt
                            End If

                            ' For non-accounting vouchers the log key is the internal number
                            ' NUMINT_ instead of an entry number.
                            Dim lc As New LOGS(Ent)
                            lc.CASOUS_ = LOGGRP.CambiosEnComprobantes
                            lc.PKNUME_ = CNoCon.Cab.NUMINT_
                            lc.OBSERV_ = "Consulta/Modificacion de: " & CNoCon.DescriCorta & " Nro: " & CNoCon.NroComMostrar & Tags.fueCambiadoDe & LogDatosNuevos & Tags.aEso & LogDatosViejos
                            o = lc
                            If LogDatosNuevos <> TagSinSeleccion Then
                                ' Non-accounting vouchers are saved through ModificarAplicado,
                                ' using the same error-text and log-record arguments as the
                                ' accounting save.
                                If CNoCon.ModificarAplicado(msjError, o) Then

                                    ' The separate state log is written only after the save
                                    ' succeeds, and only when the state actually changed.
                                    If HuboCambioEstado Then
                                        GrabarLogCambioEstado(CNoCon.Codigo, CNoCon.NroComMostrar, CNoCon.Cab.NUMINT_, oldEstado, newEstado)
                                    End If

                                    .Cerrar()

                                    FrmBase.MsgBox(Tags.Actualizado, MsgBoxStyle.Information, Tags.Atencion,, TagSinSeleccion)
                                    Consultar()

                                Else
                                    FrmBase.MsgBox(msjError, MsgBoxStyle.Exclamation, Tags.Atencion,, TagSinSeleccion)
                                End If
                            Else
                                .Cerrar()
                            End If
                        End With

                    End If


                Catch ex As Exception
                    ' Any exception raised in either branch, including from the save calls, is
                    ' shown with the Information style. The dialog is not closed here.
                    FrmBase.MsgBox(ex.Message, MsgBoxStyle.Information, Tags.Atencion, , TagSinSeleccion)
                End Try
        End Select
    End Sub

End Class
