' Hidden-string holder: the code's own strings behind these names are not given, so each one is empty.
Namespace boton

    Partial Friend NotInheritable Class eo

        Public Shared Function 꿠꾕() As String
            Return String.Empty
        End Function

        ''' <summary>
        ''' This name, and also 꾢꽻, 꽭꿇, 꾢꾟, 꽻꾹, 꿡꽨, 꿡꽷, 꿡꾇, 꾆꾤, 꿔꿟 and 꾆꾈, belongs to a function in
        ''' the outer eo class too. Inside Namespace boton, an unqualified eo finds this nested
        ''' class before the outer one. So a call such as eo.꾢꾒() written here binds to this
        ''' function, and the outer function of the same name needs a fully qualified path.
        ''' </summary>
        Public Shared Function 꾢꾒() As String
            Return String.Empty
        End Function

        ''' <summary>
        ''' 꾢꽻 is a separate function from the outer eo.꾢꽻. Changing what one returns leaves callers
        ''' of the other unaffected, even though both names are written the same.
        ''' </summary>
        Public Shared Function 꾢꽻() As String
            Return String.Empty
        End Function

        Public Shared Function 꽭꿇() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꾥() As String
            Return String.Empty
        End Function

        Public Shared Function 꿡꾼() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꾿() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꿊() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꿟() As String
            Return String.Empty
        End Function

        Public Shared Function 꾢꾟() As String
            Return String.Empty
        End Function

        Public Shared Function 꽻꾹() As String
            Return String.Empty
        End Function

        Public Shared Function 꾊꾘() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꿜() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꿋() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꾓() As String
            Return String.Empty
        End Function

        Public Shared Function 꿡꽨() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꾳() As String
            Return String.Empty
        End Function

        Public Shared Function 꿡꽷() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꽣() As String
            Return String.Empty
        End Function

        Public Shared Function 꿡꾇() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꾃() As String
            Return String.Empty
        End Function

        Public Shared Function 꽭꿘() As String
            Return String.Empty
        End Function

        Public Shared Function 꾢꽧() As String
            Return String.Empty
        End Function

        Public Shared Function 꽭꽶() As String
            Return String.Empty
        End Function

        Public Shared Function 꾢꽥() As String
            Return String.Empty
        End Function

        ''' <summary>
        ''' 꾆꾤, 꿔꿟 and 꾆꾈 also appear in the outer eo class. Which of the two functions a call
        ''' reaches depends only on the namespace the calling code sits in, not on the result each
        ''' returns.
        ''' </summary>
        Public Shared Function 꾆꾤() As String
            Return String.Empty
        End Function

        Public Shared Function 꿔꿟() As String
            Return String.Empty
        End Function

        Public Shared Function 꾆꾈() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꾌() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꾸() As String
            Return String.Empty
        End Function

        Public Shared Function 꿗꿐() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꾛() As String
            Return String.Empty
        End Function

        Public Shared Function 꿍꾧() As String
            Return String.Empty
        End Function

        Public Shared Function 꾭꽪() As String
            Return String.Empty
        End Function

        Public Shared Function 꿌꿏() As String
            Return String.Empty
        End Function

        Public Shared Function 꾪꾢() As String
            Return String.Empty
        End Function

        Public Shared Function 꿌꾔() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꾰() As String
            Return String.Empty
        End Function

        Public Shared Function 꿗꿅() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꾞() As String
            Return String.Empty
        End Function

        Public Shared Function 꿌꾋() As String
            Return String.Empty
        End Function

        ''' <summary>
        ''' A function added after this one must have a name not yet used in boton.eo, in any letter
        ''' case. Reusing a name from the outer eo class is allowed, as the eleven shared names
        ''' above show.
        ''' </summary>
        Public Shared Function 꿠꽾() As String
            Return String.Empty
        End Function

    End Class

End Namespace
