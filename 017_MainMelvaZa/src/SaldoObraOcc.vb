''' <summary>
''' Builds SQL text that reads a table named by codOcc for one work number, optionally filtered by
''' article code, and relates it to STO_REN stock rows on comp/type, branch, number and internal
''' number. Both queries keep only the highest HISTORIA for each NUMINT; the second also keeps
''' HISTORIA 0 rows. TextoSql quotes the article code for embedding.
''' </summary>
Module SaldoObraOcc
    ''' <summary>
    ''' Returns distinct rows whose HISTORIA is above 0 and is the latest for their NUMINT, and that
    ''' have a matching STO_REN row.
    ''' </summary>
    Friend Function SqlRenglonesFacturaDeObra(nroObra As Integer, codOcc As String, codart As String) As String
        Dim sqlArt As String = If(String.IsNullOrEmpty(codart), String.Empty, "And Cod_Art = " & TextoSql(codart) & "")
        Return "Select Distinct O.* From " & codOcc &
        " O Inner Join STO_REN ON STO_REN.TC = O.COMP AND STO_REN.SUC = O.SUC And STO_REN.NUM_ = O.NUM_ And STO_REN.NUMINT = O.NUMINT where O.HISTORIA > 0 " & sqlArt &
        " And O.NUMOBR_ = " & nroObra.ToString &
        " And O.HISTORIA = (Select Max(H.HISTORIA) From " & codOcc &
        " H Where H.NUMINT = O.NUMINT) "
    End Function

    ''' <summary>
    ''' Returns rows at HISTORIA 0 or at their latest HISTORIA, repeated as column X; the latest
    ''' rows are kept only when a matching STO_REN row exists.
    ''' </summary>
    Friend Function SqlOccYRemitosDeObra(nroObra As Integer, codOcc As String, codart As String) As String
        Dim sqlArt As String = If(String.IsNullOrEmpty(codart), String.Empty, "And Cod_Art = " & TextoSql(codart) & "")
        Return "Select O.HISTORIA X, O.* From " & codOcc &
        " O Where O.HISTORIA In (0, (Select Max(H.HISTORIA) From " & codOcc &
        " H Where H.NUMINT = O.NUMINT)) And O.NUMOBR_ = " & nroObra.ToString &
        " " & sqlArt &
        " And (O.HISTORIA = 0 Or Exists (Select 1 From STO_REN Inner Join " & codOcc &
        " R ON STO_REN.TC = R.COMP AND STO_REN.SUC = R.SUC And STO_REN.NUM_ = R.NUM_ And STO_REN.NUMINT = R.NUMINT Where R.NUMINT = O.NUMINT And R.HISTORIA = O.HISTORIA)) "
    End Function

    ''' <summary>
    ''' Doubles single quotes and wraps the value in quotes, e.g. O'Neil becomes 'O''Neil'; Nothing
    ''' becomes ''.
    ''' </summary>
    Private Function TextoSql(valor As String) As String
        Return "'" & If(valor, String.Empty).Replace("'", "''") & "'"
    End Function
End Module
