Namespace a
Partial Friend Class am

    ' Accessors of this hidden-string table that the code calls and the part does not hold. Each returns String.Empty: no text takes the place of the hidden one.

    Private Shared Function ev(ByVal n As Integer, ByVal inicio As Integer, ByVal largo As Integer) As String
        ' The three arguments are never read, so every call gives the same result whatever n,
        ' inicio and largo are, including zero, negative or out-of-range values. Nothing in it can
        ' throw, and because it is Private Shared, only members of am can call it.
        Return String.Empty
    End Function

    ''' <summary>
    ''' This accessor and every one below it takes no argument and reads no field. Its result
    ''' therefore depends neither on call order nor on any state of am. Each call returns
    ''' String.Empty, never Nothing, so a caller may use Length, Trim or a comparison on it without
    ''' a null check.
    ''' </summary>
    Friend Shared Function Archivo_de_Excel___xlsx_xlsm_xlsm_Archivo_de_Excel___xlsx_xlsm_xlsm() As String
        Return String.Empty
    End Function

    Friend Shared Function Arial() As String
        Return String.Empty
    End Function

    Friend Shared Function Atención() As String
        Return String.Empty
    End Function

    Friend Shared Function Cantidad() As String
        Return String.Empty
    End Function

    Friend Shared Function Cerrar() As String
        Return String.Empty
    End Function

    Friend Shared Function Coma() As String
        Return String.Empty
    End Function

    Friend Shared Function Código() As String
        Return String.Empty
    End Function

    Friend Shared Function DataPanel() As String
        Return String.Empty
    End Function

    Friend Shared Function Dialogos___Grillas_múltiples_sin_DataTables_cargados_en_el_DataSet__Dialogos_DS() As String
        Return String.Empty
    End Function

    Friend Shared Function Error_al_abrir_planilla_Excel() As String
        Return String.Empty
    End Function

    Friend Shared Function Error_al_leer_los_datos_del_Excel() As String
        Return String.Empty
    End Function

    Friend Shared Function Nombre() As String
        Return String.Empty
    End Function

    Friend Shared Function Ok() As String
        Return String.Empty
    End Function

    Friend Shared Function Precio() As String
        Return String.Empty
    End Function

    Friend Shared Function Problemas_con_la_carga_del_archivo_Excel() As String
        Return String.Empty
    End Function

    Friend Shared Function Punto() As String
        Return String.Empty
    End Function

    Friend Shared Function Registros() As String
        Return String.Empty
    End Function

    Friend Shared Function Salir() As String
        Return String.Empty
    End Function

    Friend Shared Function Tipo() As String
        Return String.Empty
    End Function

    Friend Shared Function Titulo_Cerrar_Titulo() As String
        Return String.Empty
    End Function

    Friend Shared Function Total() As String
        Return String.Empty
    End Function

    Friend Shared Function Vacío() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' The accessors from here on have two-character names but follow the same pattern as the named
    ''' ones above. None of them calls ev, so a change to ev alters none of their results.
    ''' </summary>
    Friend Shared Function 꿿꿺() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿뀀() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿뀐() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿뀑() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿뀛() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿뀧() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿뀬() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿뀱() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿뀽() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿끇() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿끒() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿끚() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿끡() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿끪() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿끬() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿끭() As String
        Return String.Empty
    End Function

    Friend Shared Function 꿿끵() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂꿽() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂뀏() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂뀓() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂뀘() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂뀚() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂뀞() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂뀥() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂뀦() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂뀩() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂뀯() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂뀿() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂끀() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂끁() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂끃() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂끉() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂끋() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂끐() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂끓() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂끖() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀂끱() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀟뀓() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀟뀞() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀟끁() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀟끈() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀟끙() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀟끪() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀟끲() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧꿸() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧꿼() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧꿿() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀁() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀃() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀄() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀆() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀒() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀔() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀕() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀖() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀝() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀟() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀣() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀥() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀦() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀫() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀯() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀰() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀲() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀸() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀾() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧뀿() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끂() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끆() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끉() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끊() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끋() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끌() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끎() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끏() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끑() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끒() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끖() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끛() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끜() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끣() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끤() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끦() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끩() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀧끴() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀭뀎() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀭끌() As String
        Return String.Empty
    End Function

    Friend Shared Function 뀭끒() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' Only the name tells these last accessors apart from the ones before them. Callers that pick
    ''' one over another therefore get the same value either way.
    ''' </summary>
    Friend Shared Function 끥뀲() As String
        Return String.Empty
    End Function

    Friend Shared Function 끥뀿() As String
        Return String.Empty
    End Function

End Class
End Namespace
