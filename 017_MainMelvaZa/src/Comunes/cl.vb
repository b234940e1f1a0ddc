' Hidden-string holder: the code's own strings behind these names are not given, so each one is empty.
Namespace Global.Comunes

    ''' <summary>
    ''' The class is NotInheritable, has only shared members and declares no constructor, so an
    ''' instance can only come from the compiler's default public constructor and would hold no
    ''' state. The functions are Public, but because the class is Friend they can only be reached
    ''' from inside this assembly.
    ''' </summary>
    Friend NotInheritable Class cl

        ''' <summary>
        ''' Every function in cl takes no argument, reads no field and returns String.Empty. Calls
        ''' can come in any order and from any thread and still give the same result, and no
        ''' function depends on another.
        ''' </summary>
        Public Shared Function 굒굮() As String
            Return String.Empty
        End Function

        Public Shared Function 굚굜() As String
            Return String.Empty
        End Function

        Public Shared Function 굜궀() As String
            Return String.Empty
        End Function

        Public Shared Function 굣굧() As String
            Return String.Empty
        End Function

        Public Shared Function 굣궇() As String
            Return String.Empty
        End Function

        Public Shared Function 굣궸() As String
            Return String.Empty
        End Function

        Public Shared Function 굣귇() As String
            Return String.Empty
        End Function

        Public Shared Function 굣귈() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굑() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굘() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굛() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굞() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굡() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굤() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굦() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굨() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굫() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굮() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굯() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굱() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굳() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굷() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굹() As String
            Return String.Empty
        End Function

        Public Shared Function 굩굻() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궁() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궂() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궅() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궓() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궖() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궚() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궝() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궞() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궤() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궪() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궫() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궬() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궯() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궰() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궱() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궲() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궳() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궼() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궽() As String
            Return String.Empty
        End Function

        Public Shared Function 굩궾() As String
            Return String.Empty
        End Function

        Public Shared Function 굩귀() As String
            Return String.Empty
        End Function

        Public Shared Function 굩귁() As String
            Return String.Empty
        End Function

        Public Shared Function 굩귂() As String
            Return String.Empty
        End Function

        Public Shared Function 굩귆() As String
            Return String.Empty
        End Function

        Public Shared Function 굩귊() As String
            Return String.Empty
        End Function

        Public Shared Function 굩귋() As String
            Return String.Empty
        End Function

        Public Shared Function 굩귍() As String
            Return String.Empty
        End Function

        Public Shared Function 굵국() As String
            Return String.Empty
        End Function

        Public Shared Function 굵굲() As String
            Return String.Empty
        End Function

        Public Shared Function 굵굸() As String
            Return String.Empty
        End Function

        Public Shared Function 굵궋() As String
            Return String.Empty
        End Function

        Public Shared Function 굵궑() As String
            Return String.Empty
        End Function

        Public Shared Function 굵궧() As String
            Return String.Empty
        End Function

        Public Shared Function 굵귉() As String
            Return String.Empty
        End Function

        Public Shared Function 굶굒() As String
            Return String.Empty
        End Function

        Public Shared Function 굶굜() As String
            Return String.Empty
        End Function

        Public Shared Function 굶굺() As String
            Return String.Empty
        End Function

        Public Shared Function 굶굿() As String
            Return String.Empty
        End Function

        Public Shared Function 굶궂() As String
            Return String.Empty
        End Function

        Public Shared Function 굶궈() As String
            Return String.Empty
        End Function

        Public Shared Function 굶궗() As String
            Return String.Empty
        End Function

        Public Shared Function 굶궲() As String
            Return String.Empty
        End Function

        Public Shared Function 굶귎() As String
            Return String.Empty
        End Function

        Public Shared Function 굾굤() As String
            Return String.Empty
        End Function

        Public Shared Function 굾궴() As String
            Return String.Empty
        End Function

        Public Shared Function 굾궾() As String
            Return String.Empty
        End Function

        Public Shared Function 굿궊() As String
            Return String.Empty
        End Function

        Public Shared Function 굿궻() As String
            Return String.Empty
        End Function

        Public Shared Function 굿귆() As String
            Return String.Empty
        End Function

        Public Shared Function 궊귃() As String
            Return String.Empty
        End Function

        Public Shared Function 궊귋() As String
            Return String.Empty
        End Function

        Public Shared Function 궊귌() As String
            Return String.Empty
        End Function

        ''' <summary>
        ''' As with the rest of cl, only the name separates this function from its neighbours, so
        ''' swapping one call for another here leaves the returned value unchanged.
        ''' </summary>
        Public Shared Function 궐굱() As String
            Return String.Empty
        End Function

        Public Shared Function 궔굧() As String
            Return String.Empty
        End Function

        Public Shared Function 궔굽() As String
            Return String.Empty
        End Function

        Public Shared Function 궔궶() As String
            Return String.Empty
        End Function

        Public Shared Function 궔궸() As String
            Return String.Empty
        End Function

        Public Shared Function 궗군() As String
            Return String.Empty
        End Function

        Public Shared Function 궗궠() As String
            Return String.Empty
        End Function

        Public Shared Function 궛귊() As String
            Return String.Empty
        End Function

        Public Shared Function 궨굠() As String
            Return String.Empty
        End Function

        Public Shared Function 궵궓() As String
            Return String.Empty
        End Function

        Public Shared Function 귏굞() As String
            Return String.Empty
        End Function

    End Class

End Namespace
