' Hidden-string holder: the code's own strings behind these names are not given, so each one is empty.
Namespace a

    ''' <summary>
    ''' Every function is Shared, takes no arguments and returns String.Empty without reading or
    ''' storing any state, so calls can come in any order and never differ in result. They are
    ''' Public, but the class is Friend, so only code in the same assembly can reach them, and they
    ''' are called through the class as eo.name().
    ''' </summary>
    Friend NotInheritable Class eo

        Public Shared Function 꽥꽢() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽣() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽤() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽥() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽦() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽧() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽨() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽩() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽪() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽫() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽬() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽭() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽮() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽯() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽱() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽲() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽳() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽵() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽷() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽸() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽹() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽺() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽻() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽼() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽽() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽾() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꽿() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾀() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾁() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾂() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾃() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾄() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾅() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾆() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾇() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾉() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾊() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾋() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾌() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾍() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾎() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾏() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾐() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾑() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾒() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾓() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾔() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾕() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾗() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾘() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾙() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾛() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾜() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾝() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾞() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾟() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾡() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾢() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾣() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾥() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾦() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾩() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾪() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾫() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾬() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾭() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾮() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾯() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾰() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾱() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾲() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾳() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾴() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾸() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾹() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾺() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾻() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾼() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾾() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꾿() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿀() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿁() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿂() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿃() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿄() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿅() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿆() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿈() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿉() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿊() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿋() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿌() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿍() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿎() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿏() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿐() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿑() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿔() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿕() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿗() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿙() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿚() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿛() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿜() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿝() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿞() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿟() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿠() As String
            Return String.Empty
        End Function

        Public Shared Function 꽥꿡() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽢() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽤() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽦() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽨() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽪() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽬() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽮() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽰() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽴() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽶() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽷() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽸() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽹() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꽽() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾄() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾇() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾈() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾎() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾑() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾖() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾚() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾜() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾟() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾠() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾡() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾤() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾧() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾨() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾩() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾬() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾮() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾯() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾲() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾵() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾶() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾷() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾻() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾽() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꾾() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꿅() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꿆() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꿇() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꿉() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꿐() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꿒() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꿓() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꿖() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꿘() As String
            Return String.Empty
        End Function

        Public Shared Function 꽧꿞() As String
            Return String.Empty
        End Function

        Public Shared Function 꽭꽦() As String
            Return String.Empty
        End Function

        Public Shared Function 꽭꽪() As String
            Return String.Empty
        End Function

        Public Shared Function 꽭꾷() As String
            Return String.Empty
        End Function

        Public Shared Function 꽭꿇() As String
            Return String.Empty
        End Function

        Public Shared Function 꽯꾨() As String
            Return String.Empty
        End Function

        Public Shared Function 꽱꾊() As String
            Return String.Empty
        End Function

        Public Shared Function 꽲꾿() As String
            Return String.Empty
        End Function

        Public Shared Function 꽲꿟() As String
            Return String.Empty
        End Function

        Public Shared Function 꽳꾌() As String
            Return String.Empty
        End Function

        Public Shared Function 꽵꾎() As String
            Return String.Empty
        End Function

        Public Shared Function 꽻꿚() As String
            Return String.Empty
        End Function

        Public Shared Function 꽿꿌() As String
            Return String.Empty
        End Function

        Public Shared Function 꾀꽻() As String
            Return String.Empty
        End Function

        Public Shared Function 꾀꾆() As String
            Return String.Empty
        End Function

        Public Shared Function 꾀꾋() As String
            Return String.Empty
        End Function

        Public Shared Function 꾀꿑() As String
            Return String.Empty
        End Function

        Public Shared Function 꾂꽶() As String
            Return String.Empty
        End Function

        Public Shared Function 꾆꾒() As String
            Return String.Empty
        End Function

        Public Shared Function 꾆꾭() As String
            Return String.Empty
        End Function

        Public Shared Function 꾊꽤() As String
            Return String.Empty
        End Function

        Public Shared Function 꾊꽸() As String
            Return String.Empty
        End Function

        Public Shared Function 꾊꽿() As String
            Return String.Empty
        End Function

        Public Shared Function 꾊꿁() As String
            Return String.Empty
        End Function

        Public Shared Function 꾐꾄() As String
            Return String.Empty
        End Function

        Public Shared Function 꾒꾮() As String
            Return String.Empty
        End Function

        Public Shared Function 꾒꿒() As String
            Return String.Empty
        End Function

        Public Shared Function 꾔() As String
            Return String.Empty
        End Function

        Public Shared Function 꾢꽩() As String
            Return String.Empty
        End Function

        Public Shared Function 꾢꽲() As String
            Return String.Empty
        End Function

        Public Shared Function 꾢꽻() As String
            Return String.Empty
        End Function

        Public Shared Function 꾢꾢() As String
            Return String.Empty
        End Function

        Public Shared Function 꾢꾧() As String
            Return String.Empty
        End Function

        Public Shared Function 꾢꿃() As String
            Return String.Empty
        End Function

        Public Shared Function 꾢꿎() As String
            Return String.Empty
        End Function

        Public Shared Function 꾢꿓() As String
            Return String.Empty
        End Function

        Public Shared Function 꾣꾓() As String
            Return String.Empty
        End Function

        Public Shared Function 꾣꾳() As String
            Return String.Empty
        End Function

        Public Shared Function 꾣꿎() As String
            Return String.Empty
        End Function

        Public Shared Function 꾥꽰() As String
            Return String.Empty
        End Function

        Public Shared Function 꾥꾊() As String
            Return String.Empty
        End Function

        Public Shared Function 꾥꾖() As String
            Return String.Empty
        End Function

        Public Shared Function 꾥꾚() As String
            Return String.Empty
        End Function

        Public Shared Function 꾥꿊() As String
            Return String.Empty
        End Function

        Public Shared Function 꾥꿋() As String
            Return String.Empty
        End Function

        Public Shared Function 꾥꿟() As String
            Return String.Empty
        End Function

        Public Shared Function 꾴꿅() As String
            Return String.Empty
        End Function

        Public Shared Function 꾹꽥() As String
            Return String.Empty
        End Function

        Public Shared Function 꾹꿀() As String
            Return String.Empty
        End Function

        Public Shared Function 꿀꾟() As String
            Return String.Empty
        End Function

        Public Shared Function 꿀꾨() As String
            Return String.Empty
        End Function

        Public Shared Function 꿀꾩() As String
            Return String.Empty
        End Function

        Public Shared Function 꿀꾫() As String
            Return String.Empty
        End Function

        Public Shared Function 꿀꾺() As String
            Return String.Empty
        End Function

        Public Shared Function 꿀꿉() As String
            Return String.Empty
        End Function

        Public Shared Function 꿀꿐() As String
            Return String.Empty
        End Function

        Public Shared Function 꿀꿚() As String
            Return String.Empty
        End Function

        Public Shared Function 꿁괂() As String
            Return String.Empty
        End Function

        Public Shared Function 꿁꿌() As String
            Return String.Empty
        End Function

        Public Shared Function 꿁꿗() As String
            Return String.Empty
        End Function

        Public Shared Function 꿃꾚() As String
            Return String.Empty
        End Function

        Public Shared Function 꿃꿗() As String
            Return String.Empty
        End Function

        Public Shared Function 꿈꽨() As String
            Return String.Empty
        End Function

        Public Shared Function 꿈꽼() As String
            Return String.Empty
        End Function

        Public Shared Function 꿊꾥() As String
            Return String.Empty
        End Function

        Public Shared Function 꿊꾿() As String
            Return String.Empty
        End Function

        Public Shared Function 꿌꾌() As String
            Return String.Empty
        End Function

        Public Shared Function 꿏꽪() As String
            Return String.Empty
        End Function

        Public Shared Function 꿏꾱() As String
            Return String.Empty
        End Function

        Public Shared Function 꿏꾲() As String
            Return String.Empty
        End Function

        Public Shared Function 꿏꾸() As String
            Return String.Empty
        End Function

        Public Shared Function 꿏꿂() As String
            Return String.Empty
        End Function

        Public Shared Function 꿖꿎() As String
            Return String.Empty
        End Function

        Public Shared Function 꿗꾐() As String
            Return String.Empty
        End Function

        Public Shared Function 꿗꿙() As String
            Return String.Empty
        End Function

        Public Shared Function 꿙꾢() As String
            Return String.Empty
        End Function

        Public Shared Function 꿙꿂() As String
            Return String.Empty
        End Function

        Public Shared Function 꿛꾇() As String
            Return String.Empty
        End Function

        Public Shared Function 꿟꽣() As String
            Return String.Empty
        End Function

        Public Shared Function 꿟꾃() As String
            Return String.Empty
        End Function

        Public Shared Function 꿟꾓() As String
            Return String.Empty
        End Function

        Public Shared Function 꿟꾳() As String
            Return String.Empty
        End Function

        Public Shared Function 꿟꿊() As String
            Return String.Empty
        End Function

        Public Shared Function 꿟꿋() As String
            Return String.Empty
        End Function

        Public Shared Function 꿟꿟() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꽥() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꿃() As String
            Return String.Empty
        End Function

        Public Shared Function 꿠꿜() As String
            Return String.Empty
        End Function

        Public Shared Function 꿡꽣() As String
            Return String.Empty
        End Function

        Public Shared Function 꿡꾓() As String
            Return String.Empty
        End Function

        Public Shared Function 꿡꾙() As String
            Return String.Empty
        End Function

        Public Shared Function 꿡꾳() As String
            Return String.Empty
        End Function

        Public Shared Function 꿡꿋() As String
            Return String.Empty
        End Function

    End Class

End Namespace
