Namespace a
Partial Friend Class am


    ''' <summary>
    ''' Shared array of stored copies, indexed by the text number itself, so Texto1012 reads element
    ''' 1012. The highest index used in this part is 1331, so the array needs at least 1332 elements
    ''' (indexes 0 to 1331) before any of these functions is called. A shorter array makes the call
    ''' throw IndexOutOfRangeException, and an unassigned array makes it throw
    ''' NullReferenceException. An element left as Nothing counts as having no stored copy, and the
    ''' call falls through to ev.
    ''' </summary>
    Friend Shared eu() As String

    ''' <summary>
    ''' The chain of ranges starts here. 14889 is the smallest second argument, and each later start
    ''' is 14889 plus the third arguments of all earlier calls, so Texto1014 gets 14889 + 25 + 21 =
    ''' 14935.
    ''' </summary>
    Public Shared Function Texto1012() As String
        ' The two-argument If tests only for Nothing, and it evaluates its second argument only
        ' when the first is Nothing. So ev runs only for texts without a stored copy. A stored
        ' empty string is not Nothing and is returned as it is. The first argument to ev repeats
        ' the number used to index eu, and both must equal the function's own number. These
        ' functions never write to eu themselves. The numbers run from 1012 to 1331 with none
        ' skipped.
        Return If(eu(1012), ev(1012, 14889, 25))
    End Function

    ''' <summary>
    ''' Each function is Shared, so callers use the class itself and all of them read the one eu
    ''' array. A copy stored at eu(1013) is seen by every caller of Texto1013 from then on.
    ''' </summary>
    Public Shared Function Texto1013() As String
        ' Each call's second argument equals the previous call's second plus its third: 14889 + 25
        ' = 14914. Across this part the ranges follow one another with no gap or overlap, from
        ' 14889 up to 19899 + 5 = 19904. To keep that chain, a change to one third argument needs
        ' every later second argument shifted by the same amount.
        Return If(eu(1013), ev(1013, 14914, 21))
    End Function

    Public Shared Function Texto1014() As String
        ' 14935 + 12 = 14947, which is the start Texto1015 passes to ev. Nothing here keeps ev's
        ' result, so while eu(1014) is Nothing, each call reaches ev again with the same three
        ' arguments.
        Return If(eu(1014), ev(1014, 14935, 12))
    End Function

    Public Shared Function Texto1015() As String
        Return If(eu(1015), ev(1015, 14947, 5))
    End Function

    Public Shared Function Texto1016() As String
        ' Each call reads eu(1016) again. A copy placed there after an earlier call is returned by
        ' every later call, and from then on 14952 and 13 are not passed to ev.
        Return If(eu(1016), ev(1016, 14952, 13))
    End Function

    Public Shared Function Texto1017() As String
        Return If(eu(1017), ev(1017, 14965, 14))
    End Function

    Public Shared Function Texto1018() As String
        Return If(eu(1018), ev(1018, 14979, 13))
    End Function

    Public Shared Function Texto1019() As String
        ' Two calls in a row without stored copies give 14992 + 15 = 15007 for the start of
        ' Texto1020, then 15007 + 11 = 15018 for the start of Texto1021.
        Return If(eu(1019), ev(1019, 14992, 15))
    End Function

    Public Shared Function Texto1020() As String
        Return If(eu(1020), ev(1020, 15007, 11))
    End Function

    Public Shared Function Texto1021() As String
        ' If eu held only 1022 elements, indexes 0 to 1021, this call would still work, but
        ' Texto1022 would throw IndexOutOfRangeException on eu(1022) before ev is reached.
        Return If(eu(1021), ev(1021, 15018, 15))
    End Function

    Public Shared Function Texto1022() As String
        Return If(eu(1022), ev(1022, 15033, 4))
    End Function

    Public Shared Function Texto1023() As String
        Return If(eu(1023), ev(1023, 15037, 19))
    End Function

    Public Shared Function Texto1024() As String
        Return If(eu(1024), ev(1024, 15056, 14))
    End Function

    Public Shared Function Texto1025() As String
        ' 15070 + 33 = 15103, where Texto1026 starts. Among Texto1012 to Texto1045, 33 is the
        ' largest third argument, shared with Texto1030.
        Return If(eu(1025), ev(1025, 15070, 33))
    End Function

    Public Shared Function Texto1026() As String
        Return If(eu(1026), ev(1026, 15103, 9))
    End Function

    Public Shared Function Texto1027() As String
        ' 15112 + 10 = 15122, which is the start of Texto1028.
        Return If(eu(1027), ev(1027, 15112, 10))
    End Function

    Public Shared Function Texto1028() As String
        ' A third argument of 1 still moves the next start on by one: 15122 + 1 = 15123.
        Return If(eu(1028), ev(1028, 15122, 1))
    End Function

    Public Shared Function Texto1029() As String
        Return If(eu(1029), ev(1029, 15123, 12))
    End Function

    Public Shared Function Texto1030() As String
        ' 15135 + 33 = 15168 for Texto1031. The third argument matches Texto1025, but the start is
        ' 15135 − 15070 = 65 higher.
        Return If(eu(1030), ev(1030, 15135, 33))
    End Function

    Public Shared Function Texto1031() As String
        Return If(eu(1031), ev(1031, 15168, 18))
    End Function

    Public Shared Function Texto1032() As String
        Return If(eu(1032), ev(1032, 15186, 9))
    End Function

    Public Shared Function Texto1033() As String
        Return If(eu(1033), ev(1033, 15195, 3))
    End Function

    Public Shared Function Texto1034() As String
        ' Texto1034 and Texto1035 both take 4: 15198 + 4 = 15202 and 15202 + 4 = 15206. Equal
        ' third arguments in a row still give different starts.
        Return If(eu(1034), ev(1034, 15198, 4))
    End Function

    Public Shared Function Texto1035() As String
        Return If(eu(1035), ev(1035, 15202, 4))
    End Function

    Public Shared Function Texto1036() As String
        Return If(eu(1036), ev(1036, 15206, 10))
    End Function

    Public Shared Function Texto1037() As String
        Return If(eu(1037), ev(1037, 15216, 15))
    End Function

    Public Shared Function Texto1038() As String
        Return If(eu(1038), ev(1038, 15231, 12))
    End Function

    Public Shared Function Texto1039() As String
        Return If(eu(1039), ev(1039, 15243, 15))
    End Function

    Public Shared Function Texto1040() As String
        Return If(eu(1040), ev(1040, 15258, 12))
    End Function

    Public Shared Function Texto1041() As String
        ' 15270 + 25 = 15295, where Texto1042 starts.
        Return If(eu(1041), ev(1041, 15270, 25))
    End Function

    Public Shared Function Texto1042() As String
        Return If(eu(1042), ev(1042, 15295, 4))
    End Function

    Public Shared Function Texto1043() As String
        Return If(eu(1043), ev(1043, 15299, 2))
    End Function

    Public Shared Function Texto1044() As String
        ' 15301 + 16 = 15317. Texto1045 then runs 15317 + 14 = 15331, which is the start of
        ' Texto1046.
        Return If(eu(1044), ev(1044, 15301, 16))
    End Function

    Public Shared Function Texto1045() As String
        Return If(eu(1045), ev(1045, 15317, 14))
    End Function

    Public Shared Function Texto1046() As String
        ' 15331 + 99 = 15430, which is where Texto1047 starts.
        Return If(eu(1046), ev(1046, 15331, 99))
    End Function

    Public Shared Function Texto1047() As String
        ' 15430 + 9 = 15439, where Texto1048 starts.
        Return If(eu(1047), ev(1047, 15430, 9))
    End Function

    Public Shared Function Texto1048() As String
        Return If(eu(1048), ev(1048, 15439, 8))
    End Function

    Public Shared Function Texto1049() As String
        Return If(eu(1049), ev(1049, 15447, 2))
    End Function

    Public Shared Function Texto1050() As String
        ' 15449 + 17 = 15466, where Texto1051 starts.
        Return If(eu(1050), ev(1050, 15449, 17))
    End Function

    Public Shared Function Texto1051() As String
        Return If(eu(1051), ev(1051, 15466, 3))
    End Function

    Public Shared Function Texto1052() As String
        Return If(eu(1052), ev(1052, 15469, 5))
    End Function

    Public Shared Function Texto1053() As String
        Return If(eu(1053), ev(1053, 15474, 10))
    End Function

    Public Shared Function Texto1054() As String
        ' 15484 + 8 = 15492, where Texto1055 starts.
        Return If(eu(1054), ev(1054, 15484, 8))
    End Function

    Public Shared Function Texto1055() As String
        Return If(eu(1055), ev(1055, 15492, 5))
    End Function

    Public Shared Function Texto1056() As String
        ' 15497 + 18 = 15515, where Texto1057 starts.
        Return If(eu(1056), ev(1056, 15497, 18))
    End Function

    Public Shared Function Texto1057() As String
        Return If(eu(1057), ev(1057, 15515, 4))
    End Function

    Public Shared Function Texto1058() As String
        Return If(eu(1058), ev(1058, 15519, 7))
    End Function

    Public Shared Function Texto1059() As String
        Return If(eu(1059), ev(1059, 15526, 12))
    End Function

    Public Shared Function Texto1060() As String
        Return If(eu(1060), ev(1060, 15538, 11))
    End Function

    Public Shared Function Texto1061() As String
        ' Texto1061 and Texto1062 both take 13: 15549 + 13 = 15562 and 15562 + 13 = 15575.
        Return If(eu(1061), ev(1061, 15549, 13))
    End Function

    Public Shared Function Texto1062() As String
        Return If(eu(1062), ev(1062, 15562, 13))
    End Function

    Public Shared Function Texto1063() As String
        Return If(eu(1063), ev(1063, 15575, 12))
    End Function

    Public Shared Function Texto1064() As String
        Return If(eu(1064), ev(1064, 15587, 14))
    End Function

    Public Shared Function Texto1065() As String
        Return If(eu(1065), ev(1065, 15601, 12))
    End Function

    Public Shared Function Texto1066() As String
        Return If(eu(1066), ev(1066, 15613, 15))
    End Function

    Public Shared Function Texto1067() As String
        Return If(eu(1067), ev(1067, 15628, 14))
    End Function

    Public Shared Function Texto1068() As String
        ' Texto1012 through Texto1068 are 57 texts, and together they take 15646 − 14889 = 757.
        ' Here 15642 + 4 = 15646 begins the short run at Texto1069.
        Return If(eu(1068), ev(1068, 15642, 4))
    End Function

    Public Shared Function Texto1069() As String
        ' From Texto1069 to Texto1079 the third arguments are all 8 or less. The starts go 15646,
        ' 15647, 15649, 15651, 15652, 15654, 15656, 15664, 15669, 15676, 15679, and reach 15680
        ' for Texto1080.
        Return If(eu(1069), ev(1069, 15646, 1))
    End Function

    Public Shared Function Texto1070() As String
        Return If(eu(1070), ev(1070, 15647, 2))
    End Function

    Public Shared Function Texto1071() As String
        Return If(eu(1071), ev(1071, 15649, 2))
    End Function

    Public Shared Function Texto1072() As String
        Return If(eu(1072), ev(1072, 15651, 1))
    End Function

    Public Shared Function Texto1073() As String
        Return If(eu(1073), ev(1073, 15652, 2))
    End Function

    Public Shared Function Texto1074() As String
        Return If(eu(1074), ev(1074, 15654, 2))
    End Function

    Public Shared Function Texto1075() As String
        Return If(eu(1075), ev(1075, 15656, 8))
    End Function

    Public Shared Function Texto1076() As String
        Return If(eu(1076), ev(1076, 15664, 5))
    End Function

    Public Shared Function Texto1077() As String
        Return If(eu(1077), ev(1077, 15669, 7))
    End Function

    Public Shared Function Texto1078() As String
        Return If(eu(1078), ev(1078, 15676, 3))
    End Function

    Public Shared Function Texto1079() As String
        Return If(eu(1079), ev(1079, 15679, 1))
    End Function

    Public Shared Function Texto1080() As String
        ' 15680 + 61 = 15741, which is where Texto1081 starts.
        Return If(eu(1080), ev(1080, 15680, 61))
    End Function

    Public Shared Function Texto1081() As String
        ' 15741 + 13 = 15754, where Texto1082 starts.
        Return If(eu(1081), ev(1081, 15741, 13))
    End Function

    Public Shared Function Texto1082() As String
        Return If(eu(1082), ev(1082, 15754, 16))
    End Function

    Public Shared Function Texto1083() As String
        ' 15770 + 24 = 15794, where Texto1084 starts.
        Return If(eu(1083), ev(1083, 15770, 24))
    End Function

    Public Shared Function Texto1084() As String
        Return If(eu(1084), ev(1084, 15794, 13))
    End Function

    Public Shared Function Texto1085() As String
        Return If(eu(1085), ev(1085, 15807, 10))
    End Function

    Public Shared Function Texto1086() As String
        Return If(eu(1086), ev(1086, 15817, 11))
    End Function

    Public Shared Function Texto1087() As String
        Return If(eu(1087), ev(1087, 15828, 3))
    End Function

    Public Shared Function Texto1088() As String
        Return If(eu(1088), ev(1088, 15831, 10))
    End Function

    Public Shared Function Texto1089() As String
        ' 15841 + 17 = 15858, where Texto1090 starts.
        Return If(eu(1089), ev(1089, 15841, 17))
    End Function

    Public Shared Function Texto1090() As String
        Return If(eu(1090), ev(1090, 15858, 9))
    End Function

    Public Shared Function Texto1091() As String
        Return If(eu(1091), ev(1091, 15867, 6))
    End Function

    Public Shared Function Texto1092() As String
        Return If(eu(1092), ev(1092, 15873, 8))
    End Function

    Public Shared Function Texto1093() As String
        ' Another third argument of 1: 15881 + 1 = 15882 is the start of Texto1094.
        Return If(eu(1093), ev(1093, 15881, 1))
    End Function

    Public Shared Function Texto1094() As String
        Return If(eu(1094), ev(1094, 15882, 9))
    End Function

    Public Shared Function Texto1095() As String
        Return If(eu(1095), ev(1095, 15891, 4))
    End Function

    Public Shared Function Texto1096() As String
        ' 15895 + 16 = 15911, where Texto1097 starts.
        Return If(eu(1096), ev(1096, 15895, 16))
    End Function

    Public Shared Function Texto1097() As String
        Return If(eu(1097), ev(1097, 15911, 2))
    End Function

    Public Shared Function Texto1098() As String
        Return If(eu(1098), ev(1098, 15913, 12))
    End Function

    Public Shared Function Texto1099() As String
        Return If(eu(1099), ev(1099, 15925, 9))
    End Function

    Public Shared Function Texto1100() As String
        ' Texto1012 through Texto1100 are 89 texts. They end at 15934 + 1 = 15935 and take 15935 −
        ' 14889 = 1046 together.
        Return If(eu(1100), ev(1100, 15934, 1))
    End Function

    Public Shared Function Texto1101() As String
        Return If(eu(1101), ev(1101, 15935, 3))
    End Function

    Public Shared Function Texto1102() As String
        Return If(eu(1102), ev(1102, 15938, 6))
    End Function

    Public Shared Function Texto1103() As String
        Return If(eu(1103), ev(1103, 15944, 15))
    End Function

    Public Shared Function Texto1104() As String
        ' 15959 + 1 = 15960, where Texto1105 starts.
        Return If(eu(1104), ev(1104, 15959, 1))
    End Function

    Public Shared Function Texto1105() As String
        Return If(eu(1105), ev(1105, 15960, 9))
    End Function

    Public Shared Function Texto1106() As String
        Return If(eu(1106), ev(1106, 15969, 9))
    End Function

    Public Shared Function Texto1107() As String
        Return If(eu(1107), ev(1107, 15978, 6))
    End Function

    Public Shared Function Texto1108() As String
        Return If(eu(1108), ev(1108, 15984, 2))
    End Function

    Public Shared Function Texto1109() As String
        ' 15986 + 11 = 15997, where Texto1110 starts.
        Return If(eu(1109), ev(1109, 15986, 11))
    End Function

    Public Shared Function Texto1110() As String
        Return If(eu(1110), ev(1110, 15997, 7))
    End Function

    Public Shared Function Texto1111() As String
        Return If(eu(1111), ev(1111, 16004, 6))
    End Function

    Public Shared Function Texto1112() As String
        Return If(eu(1112), ev(1112, 16010, 8))
    End Function

    Public Shared Function Texto1113() As String
        Return If(eu(1113), ev(1113, 16018, 5))
    End Function

    Public Shared Function Texto1114() As String
        Return If(eu(1114), ev(1114, 16023, 13))
    End Function

    Public Shared Function Texto1115() As String
        Return If(eu(1115), ev(1115, 16036, 5))
    End Function

    Public Shared Function Texto1116() As String
        Return If(eu(1116), ev(1116, 16041, 10))
    End Function

    Public Shared Function Texto1117() As String
        Return If(eu(1117), ev(1117, 16051, 15))
    End Function

    Public Shared Function Texto1118() As String
        Return If(eu(1118), ev(1118, 16066, 13))
    End Function

    Public Shared Function Texto1119() As String
        Return If(eu(1119), ev(1119, 16079, 10))
    End Function

    Public Shared Function Texto1120() As String
        Return If(eu(1120), ev(1120, 16089, 2))
    End Function

    Public Shared Function Texto1121() As String
        Return If(eu(1121), ev(1121, 16091, 11))
    End Function

    Public Shared Function Texto1122() As String
        ' 16102 + 21 = 16123, where Texto1123 starts.
        Return If(eu(1122), ev(1122, 16102, 21))
    End Function

    Public Shared Function Texto1123() As String
        Return If(eu(1123), ev(1123, 16123, 10))
    End Function

    Public Shared Function Texto1124() As String
        Return If(eu(1124), ev(1124, 16133, 13))
    End Function

    Public Shared Function Texto1125() As String
        Return If(eu(1125), ev(1125, 16146, 7))
    End Function

    Public Shared Function Texto1126() As String
        Return If(eu(1126), ev(1126, 16153, 7))
    End Function

    Public Shared Function Texto1127() As String
        Return If(eu(1127), ev(1127, 16160, 6))
    End Function

    Public Shared Function Texto1128() As String
        Return If(eu(1128), ev(1128, 16166, 6))
    End Function

    Public Shared Function Texto1129() As String
        ' Texto1129 and Texto1130 both take 13: 16172 + 13 = 16185 and 16185 + 13 = 16198.
        Return If(eu(1129), ev(1129, 16172, 13))
    End Function

    Public Shared Function Texto1130() As String
        Return If(eu(1130), ev(1130, 16185, 13))
    End Function

    Public Shared Function Texto1131() As String
        Return If(eu(1131), ev(1131, 16198, 6))
    End Function

    Public Shared Function Texto1132() As String
        Return If(eu(1132), ev(1132, 16204, 9))
    End Function

    Public Shared Function Texto1133() As String
        Return If(eu(1133), ev(1133, 16213, 6))
    End Function

    Public Shared Function Texto1134() As String
        Return If(eu(1134), ev(1134, 16219, 12))
    End Function

    Public Shared Function Texto1135() As String
        ' Texto1135 to Texto1137 each take 6, so they start at 16231, 16237 and 16243, and
        ' Texto1138 starts at 16249.
        Return If(eu(1135), ev(1135, 16231, 6))
    End Function

    Public Shared Function Texto1136() As String
        Return If(eu(1136), ev(1136, 16237, 6))
    End Function

    Public Shared Function Texto1137() As String
        Return If(eu(1137), ev(1137, 16243, 6))
    End Function

    Public Shared Function Texto1138() As String
        Return If(eu(1138), ev(1138, 16249, 16))
    End Function

    Public Shared Function Texto1139() As String
        Return If(eu(1139), ev(1139, 16265, 6))
    End Function

    Public Shared Function Texto1140() As String
        ' 16271 + 18 = 16289, where Texto1141 starts.
        Return If(eu(1140), ev(1140, 16271, 18))
    End Function

    Public Shared Function Texto1141() As String
        Return If(eu(1141), ev(1141, 16289, 4))
    End Function

    Public Shared Function Texto1142() As String
        Return If(eu(1142), ev(1142, 16293, 7))
    End Function

    Public Shared Function Texto1143() As String
        Return If(eu(1143), ev(1143, 16300, 4))
    End Function

    Public Shared Function Texto1144() As String
        Return If(eu(1144), ev(1144, 16304, 4))
    End Function

    Public Shared Function Texto1145() As String
        ' 16308 + 30 = 16338, where Texto1146 starts.
        Return If(eu(1145), ev(1145, 16308, 30))
    End Function

    Public Shared Function Texto1146() As String
        Return If(eu(1146), ev(1146, 16338, 7))
    End Function

    Public Shared Function Texto1147() As String
        Return If(eu(1147), ev(1147, 16345, 4))
    End Function

    Public Shared Function Texto1148() As String
        Return If(eu(1148), ev(1148, 16349, 5))
    End Function

    Public Shared Function Texto1149() As String
        Return If(eu(1149), ev(1149, 16354, 14))
    End Function

    Public Shared Function Texto1150() As String
        ' Texto1150 ends at 16368 + 16 = 16384. The 139 texts from Texto1012 to here take 16384 −
        ' 14889 = 1495.
        Return If(eu(1150), ev(1150, 16368, 16))
    End Function

    Public Shared Function Texto1151() As String
        ' 16384 + 83 = 16467, which is where Texto1152 starts.
        Return If(eu(1151), ev(1151, 16384, 83))
    End Function

    Public Shared Function Texto1152() As String
        Return If(eu(1152), ev(1152, 16467, 21))
    End Function

    Public Shared Function Texto1153() As String
        ' 16488 + 11 = 16499, where Texto1154 starts.
        Return If(eu(1153), ev(1153, 16488, 11))
    End Function

    Public Shared Function Texto1154() As String
        Return If(eu(1154), ev(1154, 16499, 23))
    End Function

    Public Shared Function Texto1155() As String
        Return If(eu(1155), ev(1155, 16522, 22))
    End Function

    Public Shared Function Texto1156() As String
        ' 16544 + 1 = 16545. Texto1157 then takes 32 and reaches 16577.
        Return If(eu(1156), ev(1156, 16544, 1))
    End Function

    Public Shared Function Texto1157() As String
        Return If(eu(1157), ev(1157, 16545, 32))
    End Function

    Public Shared Function Texto1158() As String
        ' 16577 + 36 = 16613, where Texto1159 starts.
        Return If(eu(1158), ev(1158, 16577, 36))
    End Function

    Public Shared Function Texto1159() As String
        ' 16613 + 43 = 16656, which is where Texto1160 starts.
        Return If(eu(1159), ev(1159, 16613, 43))
    End Function

    Public Shared Function Texto1160() As String
        Return If(eu(1160), ev(1160, 16656, 38))
    End Function

    Public Shared Function Texto1161() As String
        ' 16694 + 28 = 16722, where Texto1162 starts.
        Return If(eu(1161), ev(1161, 16694, 28))
    End Function

    Public Shared Function Texto1162() As String
        Return If(eu(1162), ev(1162, 16722, 7))
    End Function

    Public Shared Function Texto1163() As String
        Return If(eu(1163), ev(1163, 16729, 5))
    End Function

    Public Shared Function Texto1164() As String
        Return If(eu(1164), ev(1164, 16734, 8))
    End Function

    Public Shared Function Texto1165() As String
        Return If(eu(1165), ev(1165, 16742, 9))
    End Function

    Public Shared Function Texto1166() As String
        ' 16751 + 4 = 16755 begins the run of five 3s at Texto1167.
        Return If(eu(1166), ev(1166, 16751, 4))
    End Function

    Public Shared Function Texto1167() As String
        ' Texto1167 to Texto1171 each take 3, so their starts go 16755, 16758, 16761, 16764,
        ' 16767, and Texto1172 starts at 16770.
        Return If(eu(1167), ev(1167, 16755, 3))
    End Function

    Public Shared Function Texto1168() As String
        Return If(eu(1168), ev(1168, 16758, 3))
    End Function

    Public Shared Function Texto1169() As String
        Return If(eu(1169), ev(1169, 16761, 3))
    End Function

    Public Shared Function Texto1170() As String
        Return If(eu(1170), ev(1170, 16764, 3))
    End Function

    Public Shared Function Texto1171() As String
        Return If(eu(1171), ev(1171, 16767, 3))
    End Function

    Public Shared Function Texto1172() As String
        ' 16770 + 11 = 16781, where Texto1173 starts.
        Return If(eu(1172), ev(1172, 16770, 11))
    End Function

    Public Shared Function Texto1173() As String
        Return If(eu(1173), ev(1173, 16781, 4))
    End Function

    Public Shared Function Texto1174() As String
        Return If(eu(1174), ev(1174, 16785, 20))
    End Function

    Public Shared Function Texto1175() As String
        ' 16805 + 32 = 16837, where Texto1176 starts.
        Return If(eu(1175), ev(1175, 16805, 32))
    End Function

    Public Shared Function Texto1176() As String
        Return If(eu(1176), ev(1176, 16837, 15))
    End Function

    Public Shared Function Texto1177() As String
        ' 16852 + 31 = 16883, where Texto1178 starts.
        Return If(eu(1177), ev(1177, 16852, 31))
    End Function

    Public Shared Function Texto1178() As String
        Return If(eu(1178), ev(1178, 16883, 2))
    End Function

    Public Shared Function Texto1179() As String
        Return If(eu(1179), ev(1179, 16885, 17))
    End Function

    Public Shared Function Texto1180() As String
        Return If(eu(1180), ev(1180, 16902, 7))
    End Function

    Public Shared Function Texto1181() As String
        Return If(eu(1181), ev(1181, 16909, 16))
    End Function

    Public Shared Function Texto1182() As String
        Return If(eu(1182), ev(1182, 16925, 3))
    End Function

    Public Shared Function Texto1183() As String
        Return If(eu(1183), ev(1183, 16928, 8))
    End Function

    Public Shared Function Texto1184() As String
        Return If(eu(1184), ev(1184, 16936, 6))
    End Function

    Public Shared Function Texto1185() As String
        ' 16942 + 5 = 16947, where Texto1186 starts.
        Return If(eu(1185), ev(1185, 16942, 5))
    End Function

    Public Shared Function Texto1186() As String
        Return If(eu(1186), ev(1186, 16947, 13))
    End Function

    Public Shared Function Texto1187() As String
        Return If(eu(1187), ev(1187, 16960, 12))
    End Function

    Public Shared Function Texto1188() As String
        Return If(eu(1188), ev(1188, 16972, 4))
    End Function

    Public Shared Function Texto1189() As String
        Return If(eu(1189), ev(1189, 16976, 4))
    End Function

    Public Shared Function Texto1190() As String
        ' 16980 + 25 = 17005, where Texto1191 starts.
        Return If(eu(1190), ev(1190, 16980, 25))
    End Function

    Public Shared Function Texto1191() As String
        Return If(eu(1191), ev(1191, 17005, 12))
    End Function

    Public Shared Function Texto1192() As String
        Return If(eu(1192), ev(1192, 17017, 4))
    End Function

    Public Shared Function Texto1193() As String
        Return If(eu(1193), ev(1193, 17021, 12))
    End Function

    Public Shared Function Texto1194() As String
        ' 17033 + 32 = 17065, where Texto1195 starts.
        Return If(eu(1194), ev(1194, 17033, 32))
    End Function

    Public Shared Function Texto1195() As String
        Return If(eu(1195), ev(1195, 17065, 9))
    End Function

    Public Shared Function Texto1196() As String
        Return If(eu(1196), ev(1196, 17074, 5))
    End Function

    Public Shared Function Texto1197() As String
        Return If(eu(1197), ev(1197, 17079, 23))
    End Function

    Public Shared Function Texto1198() As String
        Return If(eu(1198), ev(1198, 17102, 30))
    End Function

    Public Shared Function Texto1199() As String
        ' 17132 + 39 = 17171. Texto1200 then takes 26 and ends at 17197, where Texto1201 starts.
        Return If(eu(1199), ev(1199, 17132, 39))
    End Function

    Public Shared Function Texto1200() As String
        ' Texto1012 through Texto1200 are 189 texts, and they span 17197 − 14889 = 2308.
        Return If(eu(1200), ev(1200, 17171, 26))
    End Function

    Public Shared Function Texto1201() As String
        ' 17197 + 43 = 17240, which is where Texto1202 starts.
        Return If(eu(1201), ev(1201, 17197, 43))
    End Function

    Public Shared Function Texto1202() As String
        Return If(eu(1202), ev(1202, 17240, 8))
    End Function

    Public Shared Function Texto1203() As String
        Return If(eu(1203), ev(1203, 17248, 7))
    End Function

    Public Shared Function Texto1204() As String
        Return If(eu(1204), ev(1204, 17255, 3))
    End Function

    Public Shared Function Texto1205() As String
        ' 17258 + 32 = 17290, where Texto1206 starts.
        Return If(eu(1205), ev(1205, 17258, 32))
    End Function

    Public Shared Function Texto1206() As String
        Return If(eu(1206), ev(1206, 17290, 12))
    End Function

    Public Shared Function Texto1207() As String
        Return If(eu(1207), ev(1207, 17302, 8))
    End Function

    Public Shared Function Texto1208() As String
        Return If(eu(1208), ev(1208, 17310, 5))
    End Function

    Public Shared Function Texto1209() As String
        ' 17315 + 10 = 17325, where Texto1210 starts.
        Return If(eu(1209), ev(1209, 17315, 10))
    End Function

    Public Shared Function Texto1210() As String
        ' 17325 + 41 = 17366, which is where Texto1211 starts.
        Return If(eu(1210), ev(1210, 17325, 41))
    End Function

    Public Shared Function Texto1211() As String
        Return If(eu(1211), ev(1211, 17366, 4))
    End Function

    Public Shared Function Texto1212() As String
        ' 17370 + 5 = 17375, where Texto1213 starts.
        Return If(eu(1212), ev(1212, 17370, 5))
    End Function

    Public Shared Function Texto1213() As String
        ' 17375 + 76 = 17451, which is where Texto1214 starts.
        Return If(eu(1213), ev(1213, 17375, 76))
    End Function

    Public Shared Function Texto1214() As String
        ' 17451 + 35 = 17486. Texto1215 adds 5 and reaches 17491, where Texto1216 starts.
        Return If(eu(1214), ev(1214, 17451, 35))
    End Function

    Public Shared Function Texto1215() As String
        Return If(eu(1215), ev(1215, 17486, 5))
    End Function

    Public Shared Function Texto1216() As String
        ' This has the largest third argument in this part. The next call still starts right after
        ' it: 17491 + 184 = 17675.
        Return If(eu(1216), ev(1216, 17491, 184))
    End Function

    Public Shared Function Texto1217() As String
        ' 17675 + 29 = 17704, where Texto1218 starts.
        Return If(eu(1217), ev(1217, 17675, 29))
    End Function

    Public Shared Function Texto1218() As String
        Return If(eu(1218), ev(1218, 17704, 11))
    End Function

    Public Shared Function Texto1219() As String
        ' 17715 + 2 = 17717 begins the run at Texto1220.
        Return If(eu(1219), ev(1219, 17715, 2))
    End Function

    Public Shared Function Texto1220() As String
        ' From Texto1220 to Texto1234, a third argument of 32 alternates with a short one. Each
        ' call still starts where the previous one ends, for example 17717 + 32 = 17749 for
        ' Texto1221 and 17749 + 1 = 17750 for Texto1222.
        Return If(eu(1220), ev(1220, 17717, 32))
    End Function

    Public Shared Function Texto1221() As String
        Return If(eu(1221), ev(1221, 17749, 1))
    End Function

    Public Shared Function Texto1222() As String
        Return If(eu(1222), ev(1222, 17750, 32))
    End Function

    Public Shared Function Texto1223() As String
        Return If(eu(1223), ev(1223, 17782, 3))
    End Function

    Public Shared Function Texto1224() As String
        Return If(eu(1224), ev(1224, 17785, 32))
    End Function

    Public Shared Function Texto1225() As String
        Return If(eu(1225), ev(1225, 17817, 3))
    End Function

    Public Shared Function Texto1226() As String
        Return If(eu(1226), ev(1226, 17820, 32))
    End Function

    Public Shared Function Texto1227() As String
        Return If(eu(1227), ev(1227, 17852, 1))
    End Function

    Public Shared Function Texto1228() As String
        Return If(eu(1228), ev(1228, 17853, 32))
    End Function

    Public Shared Function Texto1229() As String
        Return If(eu(1229), ev(1229, 17885, 2))
    End Function

    Public Shared Function Texto1230() As String
        Return If(eu(1230), ev(1230, 17887, 32))
    End Function

    Public Shared Function Texto1231() As String
        Return If(eu(1231), ev(1231, 17919, 14))
    End Function

    Public Shared Function Texto1232() As String
        Return If(eu(1232), ev(1232, 17933, 32))
    End Function

    Public Shared Function Texto1233() As String
        Return If(eu(1233), ev(1233, 17965, 15))
    End Function

    ''' <summary>
    ''' Texto1220 through Texto1234 are 15 texts and take 18012 − 17717 = 295. The eight calls of 32
    ''' make 256, and the seven short ones add 1 + 3 + 3 + 1 + 2 + 14 + 15 = 39.
    ''' </summary>
    Public Shared Function Texto1234() As String
        ' 17980 + 32 = 18012 is the start of Texto1235. This ends the alternating run.
        Return If(eu(1234), ev(1234, 17980, 32))
    End Function

    Public Shared Function Texto1235() As String
        Return If(eu(1235), ev(1235, 18012, 5))
    End Function

    Public Shared Function Texto1236() As String
        Return If(eu(1236), ev(1236, 18017, 7))
    End Function

    Public Shared Function Texto1237() As String
        ' 18024 + 32 = 18056, where Texto1238 starts.
        Return If(eu(1237), ev(1237, 18024, 32))
    End Function

    Public Shared Function Texto1238() As String
        Return If(eu(1238), ev(1238, 18056, 6))
    End Function

    Public Shared Function Texto1239() As String
        Return If(eu(1239), ev(1239, 18062, 8))
    End Function

    Public Shared Function Texto1240() As String
        ' 18070 + 32 = 18102, where Texto1241 starts.
        Return If(eu(1240), ev(1240, 18070, 32))
    End Function

    Public Shared Function Texto1241() As String
        Return If(eu(1241), ev(1241, 18102, 11))
    End Function

    Public Shared Function Texto1242() As String
        ' 18113 + 22 = 18135, where Texto1243 starts.
        Return If(eu(1242), ev(1242, 18113, 22))
    End Function

    Public Shared Function Texto1243() As String
        Return If(eu(1243), ev(1243, 18135, 20))
    End Function

    Public Shared Function Texto1244() As String
        Return If(eu(1244), ev(1244, 18155, 3))
    End Function

    Public Shared Function Texto1245() As String
        ' 18158 + 42 = 18200, which is where Texto1246 starts.
        Return If(eu(1245), ev(1245, 18158, 42))
    End Function

    Public Shared Function Texto1246() As String
        ' Texto1246 and Texto1247 both take 5: 18200 + 5 = 18205 and 18205 + 5 = 18210.
        Return If(eu(1246), ev(1246, 18200, 5))
    End Function

    Public Shared Function Texto1247() As String
        Return If(eu(1247), ev(1247, 18205, 5))
    End Function

    Public Shared Function Texto1248() As String
        ' 18210 + 46 = 18256, which is where Texto1249 starts.
        Return If(eu(1248), ev(1248, 18210, 46))
    End Function

    Public Shared Function Texto1249() As String
        ' Texto1249 to Texto1251 each take 5, so they start at 18256, 18261 and 18266, and
        ' Texto1252 starts at 18271.
        Return If(eu(1249), ev(1249, 18256, 5))
    End Function

    Public Shared Function Texto1250() As String
        ' Texto1012 through Texto1250 are 239 texts. They end at 18266 and use 18266 − 14889 =
        ' 3377.
        Return If(eu(1250), ev(1250, 18261, 5))
    End Function

    Public Shared Function Texto1251() As String
        Return If(eu(1251), ev(1251, 18266, 5))
    End Function

    Public Shared Function Texto1252() As String
        ' Texto1252 to Texto1254 each take 9, so they start at 18271, 18280 and 18289, and
        ' Texto1255 starts at 18298.
        Return If(eu(1252), ev(1252, 18271, 9))
    End Function

    Public Shared Function Texto1253() As String
        Return If(eu(1253), ev(1253, 18280, 9))
    End Function

    Public Shared Function Texto1254() As String
        Return If(eu(1254), ev(1254, 18289, 9))
    End Function

    Public Shared Function Texto1255() As String
        Return If(eu(1255), ev(1255, 18298, 10))
    End Function

    Public Shared Function Texto1256() As String
        Return If(eu(1256), ev(1256, 18308, 13))
    End Function

    Public Shared Function Texto1257() As String
        ' 18321 + 20 = 18341, where Texto1258 starts.
        Return If(eu(1257), ev(1257, 18321, 20))
    End Function

    Public Shared Function Texto1258() As String
        Return If(eu(1258), ev(1258, 18341, 17))
    End Function

    Public Shared Function Texto1259() As String
        Return If(eu(1259), ev(1259, 18358, 8))
    End Function

    Public Shared Function Texto1260() As String
        Return If(eu(1260), ev(1260, 18366, 10))
    End Function

    Public Shared Function Texto1261() As String
        Return If(eu(1261), ev(1261, 18376, 6))
    End Function

    Public Shared Function Texto1262() As String
        Return If(eu(1262), ev(1262, 18382, 8))
    End Function

    Public Shared Function Texto1263() As String
        Return If(eu(1263), ev(1263, 18390, 3))
    End Function

    Public Shared Function Texto1264() As String
        ' 18393 + 12 = 18405, where Texto1265 starts.
        Return If(eu(1264), ev(1264, 18393, 12))
    End Function

    Public Shared Function Texto1265() As String
        Return If(eu(1265), ev(1265, 18405, 9))
    End Function

    Public Shared Function Texto1266() As String
        Return If(eu(1266), ev(1266, 18414, 6))
    End Function

    Public Shared Function Texto1267() As String
        Return If(eu(1267), ev(1267, 18420, 7))
    End Function

    Public Shared Function Texto1268() As String
        Return If(eu(1268), ev(1268, 18427, 4))
    End Function

    Public Shared Function Texto1269() As String
        ' Texto1269 to Texto1271 each take 7, so they start at 18431, 18438 and 18445, and
        ' Texto1272 starts at 18452.
        Return If(eu(1269), ev(1269, 18431, 7))
    End Function

    Public Shared Function Texto1270() As String
        Return If(eu(1270), ev(1270, 18438, 7))
    End Function

    Public Shared Function Texto1271() As String
        Return If(eu(1271), ev(1271, 18445, 7))
    End Function

    Public Shared Function Texto1272() As String
        Return If(eu(1272), ev(1272, 18452, 4))
    End Function

    Public Shared Function Texto1273() As String
        Return If(eu(1273), ev(1273, 18456, 10))
    End Function

    Public Shared Function Texto1274() As String
        Return If(eu(1274), ev(1274, 18466, 7))
    End Function

    Public Shared Function Texto1275() As String
        Return If(eu(1275), ev(1275, 18473, 6))
    End Function

    Public Shared Function Texto1276() As String
        ' 18479 + 7 = 18486 begins the run of three 32s at Texto1277, which take 96 together.
        Return If(eu(1276), ev(1276, 18479, 7))
    End Function

    Public Shared Function Texto1277() As String
        ' Texto1277 to Texto1279 each take 32, so they start at 18486, 18518 and 18550, and
        ' Texto1280 starts at 18582.
        Return If(eu(1277), ev(1277, 18486, 32))
    End Function

    Public Shared Function Texto1278() As String
        Return If(eu(1278), ev(1278, 18518, 32))
    End Function

    Public Shared Function Texto1279() As String
        Return If(eu(1279), ev(1279, 18550, 32))
    End Function

    Public Shared Function Texto1280() As String
        ' 18582 + 6 = 18588, where Texto1281 starts.
        Return If(eu(1280), ev(1280, 18582, 6))
    End Function

    Public Shared Function Texto1281() As String
        Return If(eu(1281), ev(1281, 18588, 10))
    End Function

    Public Shared Function Texto1282() As String
        Return If(eu(1282), ev(1282, 18598, 7))
    End Function

    Public Shared Function Texto1283() As String
        Return If(eu(1283), ev(1283, 18605, 13))
    End Function

    Public Shared Function Texto1284() As String
        ' 18618 + 16 = 18634, where Texto1285 starts.
        Return If(eu(1284), ev(1284, 18618, 16))
    End Function

    Public Shared Function Texto1285() As String
        ' 18634 + 60 = 18694, which is where Texto1286 starts.
        Return If(eu(1285), ev(1285, 18634, 60))
    End Function

    Public Shared Function Texto1286() As String
        Return If(eu(1286), ev(1286, 18694, 10))
    End Function

    Public Shared Function Texto1287() As String
        ' 18704 + 8 = 18712, where Texto1288 starts.
        Return If(eu(1287), ev(1287, 18704, 8))
    End Function

    Public Shared Function Texto1288() As String
        ' 18712 + 54 = 18766, which is where Texto1289 starts.
        Return If(eu(1288), ev(1288, 18712, 54))
    End Function

    Public Shared Function Texto1289() As String
        ' Texto1289 and Texto1290 each take 6, and Texto1291 and Texto1292 each take 5. Their
        ' starts are 18766, 18772, 18778 and 18783, then 18788 for Texto1293.
        Return If(eu(1289), ev(1289, 18766, 6))
    End Function

    Public Shared Function Texto1290() As String
        Return If(eu(1290), ev(1290, 18772, 6))
    End Function

    Public Shared Function Texto1291() As String
        Return If(eu(1291), ev(1291, 18778, 5))
    End Function

    Public Shared Function Texto1292() As String
        Return If(eu(1292), ev(1292, 18783, 5))
    End Function

    Public Shared Function Texto1293() As String
        ' 18788 + 66 = 18854, which is where Texto1294 starts.
        Return If(eu(1293), ev(1293, 18788, 66))
    End Function

    Public Shared Function Texto1294() As String
        Return If(eu(1294), ev(1294, 18854, 26))
    End Function

    Public Shared Function Texto1295() As String
        ' 18880 + 34 = 18914, where Texto1296 starts.
        Return If(eu(1295), ev(1295, 18880, 34))
    End Function

    Public Shared Function Texto1296() As String
        ' Texto1296 and Texto1297 both take 29: 18914 + 29 = 18943 and 18943 + 29 = 18972.
        Return If(eu(1296), ev(1296, 18914, 29))
    End Function

    Public Shared Function Texto1297() As String
        Return If(eu(1297), ev(1297, 18943, 29))
    End Function

    Public Shared Function Texto1298() As String
        ' 18972 + 98 = 19070, which is where Texto1299 starts.
        Return If(eu(1298), ev(1298, 18972, 98))
    End Function

    Public Shared Function Texto1299() As String
        Return If(eu(1299), ev(1299, 19070, 10))
    End Function

    Public Shared Function Texto1300() As String
        ' Texto1012 through Texto1300 are 289 texts. They end at 19080 + 9 = 19089, a span of
        ' 19089 − 14889 = 4200.
        Return If(eu(1300), ev(1300, 19080, 9))
    End Function

    Public Shared Function Texto1301() As String
        ' 19089 + 39 = 19128, where Texto1302 starts.
        Return If(eu(1301), ev(1301, 19089, 39))
    End Function

    Public Shared Function Texto1302() As String
        Return If(eu(1302), ev(1302, 19128, 9))
    End Function

    Public Shared Function Texto1303() As String
        ' 19137 + 47 = 19184, which is where Texto1304 starts.
        Return If(eu(1303), ev(1303, 19137, 47))
    End Function

    Public Shared Function Texto1304() As String
        ' 19184 + 13 = 19197, where Texto1305 starts.
        Return If(eu(1304), ev(1304, 19184, 13))
    End Function

    Public Shared Function Texto1305() As String
        ' This has the second largest third argument here. 19197 + 134 = 19331, which is where
        ' Texto1306 starts.
        Return If(eu(1305), ev(1305, 19197, 134))
    End Function

    Public Shared Function Texto1306() As String
        Return If(eu(1306), ev(1306, 19331, 29))
    End Function

    Public Shared Function Texto1307() As String
        ' 19360 + 28 = 19388, where Texto1308 starts.
        Return If(eu(1307), ev(1307, 19360, 28))
    End Function

    Public Shared Function Texto1308() As String
        ' 19388 + 74 = 19462, which is where Texto1309 starts.
        Return If(eu(1308), ev(1308, 19388, 74))
    End Function

    Public Shared Function Texto1309() As String
        Return If(eu(1309), ev(1309, 19462, 17))
    End Function

    ''' <summary>
    ''' 109 is the third largest third argument, after 184 for Texto1216 and 134 for Texto1305.
    ''' </summary>
    Public Shared Function Texto1310() As String
        ' 19479 + 109 = 19588, which is where Texto1311 starts.
        Return If(eu(1310), ev(1310, 19479, 109))
    End Function

    Public Shared Function Texto1311() As String
        Return If(eu(1311), ev(1311, 19588, 9))
    End Function

    Public Shared Function Texto1312() As String
        ' 19597 + 19 = 19616, where Texto1313 starts.
        Return If(eu(1312), ev(1312, 19597, 19))
    End Function

    Public Shared Function Texto1313() As String
        ' 19616 + 6 = 19622 begins the four 32s at Texto1314, which take 128 together.
        Return If(eu(1313), ev(1313, 19616, 6))
    End Function

    Public Shared Function Texto1314() As String
        ' Texto1314 to Texto1317 each take 32, so they start at 19622, 19654, 19686 and 19718, and
        ' Texto1318 starts at 19750.
        Return If(eu(1314), ev(1314, 19622, 32))
    End Function

    Public Shared Function Texto1315() As String
        Return If(eu(1315), ev(1315, 19654, 32))
    End Function

    Public Shared Function Texto1316() As String
        Return If(eu(1316), ev(1316, 19686, 32))
    End Function

    Public Shared Function Texto1317() As String
        Return If(eu(1317), ev(1317, 19718, 32))
    End Function

    Public Shared Function Texto1318() As String
        ' 19750 + 9 = 19759, where Texto1319 starts.
        Return If(eu(1318), ev(1318, 19750, 9))
    End Function

    Public Shared Function Texto1319() As String
        ' Texto1319 and Texto1320 both take 5: 19759 + 5 = 19764 and 19764 + 5 = 19769.
        Return If(eu(1319), ev(1319, 19759, 5))
    End Function

    Public Shared Function Texto1320() As String
        Return If(eu(1320), ev(1320, 19764, 5))
    End Function

    Public Shared Function Texto1321() As String
        ' 19769 + 11 = 19780, where Texto1322 starts.
        Return If(eu(1321), ev(1321, 19769, 11))
    End Function

    Public Shared Function Texto1322() As String
        ' 19780 + 32 = 19812, which is where Texto1323 starts.
        Return If(eu(1322), ev(1322, 19780, 32))
    End Function

    Public Shared Function Texto1323() As String
        Return If(eu(1323), ev(1323, 19812, 2))
    End Function

    Public Shared Function Texto1324() As String
        ' 19814 + 7 = 19821, where Texto1325 starts.
        Return If(eu(1324), ev(1324, 19814, 7))
    End Function

    Public Shared Function Texto1325() As String
        Return If(eu(1325), ev(1325, 19821, 9))
    End Function

    Public Shared Function Texto1326() As String
        ' 19830 + 6 = 19836, where Texto1327 starts.
        Return If(eu(1326), ev(1326, 19830, 6))
    End Function

    Public Shared Function Texto1327() As String
        ' 19836 + 46 = 19882, which is where Texto1328 starts.
        Return If(eu(1327), ev(1327, 19836, 46))
    End Function

    Public Shared Function Texto1328() As String
        Return If(eu(1328), ev(1328, 19882, 3))
    End Function

    Public Shared Function Texto1329() As String
        ' 19885 + 2 = 19887, where Texto1330 starts.
        Return If(eu(1329), ev(1329, 19885, 2))
    End Function

    Public Shared Function Texto1330() As String
        ' 19887 + 12 = 19899, which is the start of Texto1331.
        Return If(eu(1330), ev(1330, 19887, 12))
    End Function

    ''' <summary>
    ''' The 320 texts from Texto1012 to Texto1331 have third arguments that add up to 19904 − 14889
    ''' = 5015, about 15.7 each. If eu has exactly 1332 elements, eu(1331) is its last index. A text
    ''' beyond this one would need a longer eu.
    ''' </summary>
    Public Shared Function Texto1331() As String
        ' This is the last text in this part. Its range ends at 19899 + 5 = 19904. Any change to a
        ' third argument above shifts this start, and every start before it back to that change.
        Return If(eu(1331), ev(1331, 19899, 5))
    End Function

End Class
End Namespace
