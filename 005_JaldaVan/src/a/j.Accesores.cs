namespace a
{
	internal partial class j
	{
		/// <summary>
		/// Every accessor here follows one pattern: read slot n of ad, and call ae only when that
		/// slot holds null. A non-null slot is returned as is, and ae is not reached for it. The
		/// first argument to ae always equals the index read from ad, so the two must be kept in
		/// step when an entry is added or renumbered.
		/// </summary>
		public static string 뀨끨() => j.ad[1012] ?? j.ae(1012, 30516, 43);

		/// <summary>
		/// The read of ad and the call to ae are not done as one step. Two callers that both find
		/// the slot null will each call ae.
		/// </summary>
		public static string 뀨끓() => j.ad[1013] ?? j.ae(1013, 30559, 45);

		public static string 뀨뀓() => j.ad[1014] ?? j.ae(1014, 30604, 65);

		public static string 뀨끁() => j.ad[1015] ?? j.ae(1015, 30669, 69);

		public static string 뀨뀞() => j.ad[1016] ?? j.ae(1016, 30738, 35);

		public static string 뀨뀉() => j.ad[1017] ?? j.ae(1017, 30773, 71);

		public static string 뀨꿾() => j.ad[1018] ?? j.ae(1018, 30844, 16);

		public static string 뀨뀜() => j.ad[1019] ?? j.ae(1019, 30860, 25);

		public static string 뀨끈() => j.ad[1020] ?? j.ae(1020, 30885, 7);

		public static string 뀨끧() => j.ad[1021] ?? j.ae(1021, 30892, 31);

		public static string 뀨끙() => j.ad[1022] ?? j.ae(1022, 30923, 16);

		public static string 뀨뀙() => j.ad[1023] ?? j.ae(1023, 30939, 22);

		/// <summary>
		/// Numbering runs on from 1023 to 1024 without a break, and the start follows on again:
		/// 30939 + 22 = 30961.
		/// </summary>
		public static string 끥꿹() => j.ad[1024] ?? j.ae(1024, 30961, 29);

		/// <summary>
		/// A long count moves the next start by the same amount: 30990 + 237 = 31227, where entry
		/// 1026 begins.
		/// </summary>
		public static string 끥뀻() => j.ad[1025] ?? j.ae(1025, 30990, 237);

		public static string 끥끮() => j.ad[1026] ?? j.ae(1026, 31227, 143);

		public static string 끥뀟() => j.ad[1027] ?? j.ae(1027, 31370, 6);

		public static string 끥꿿() => j.ad[1028] ?? j.ae(1028, 31376, 10);

		public static string 끥뀧() => j.ad[1029] ?? j.ae(1029, 31386, 60);

		public static string 끥뀾() => j.ad[1030] ?? j.ae(1030, 31446, 7);

		public static string 끥뀨() => j.ad[1031] ?? j.ae(1031, 31453, 6);

		public static string 끥끥() => j.ad[1032] ?? j.ae(1032, 31459, 6);

		public static string 끥뀭() => j.ad[1033] ?? j.ae(1033, 31465, 35);

		public static string 끥뀂() => j.ad[1034] ?? j.ae(1034, 31500, 33);

		public static string 끥뀌() => j.ad[1035] ?? j.ae(1035, 31533, 35);

		public static string 끥끣() => j.ad[1036] ?? j.ae(1036, 31568, 43);

		public static string 끥뀣() => j.ad[1037] ?? j.ae(1037, 31611, 43);

		public static string 끥끆() => j.ad[1038] ?? j.ae(1038, 31654, 48);

		public static string 끥뀤() => j.ad[1039] ?? j.ae(1039, 31702, 38);

		public static string 끥끄() => j.ad[1040] ?? j.ae(1040, 31740, 24);

		public static string 끥끞() => j.ad[1041] ?? j.ae(1041, 31764, 30);

		public static string 끥끌() => j.ad[1042] ?? j.ae(1042, 31794, 25);

		public static string 끥꿸() => j.ad[1043] ?? j.ae(1043, 31819, 54);

		public static string 끥뀲() => j.ad[1044] ?? j.ae(1044, 31873, 39);

		public static string 끥뀒() => j.ad[1045] ?? j.ae(1045, 31912, 61);

		public static string 끥꿼() => j.ad[1046] ?? j.ae(1046, 31973, 17);

		public static string 끥뀪() => j.ad[1047] ?? j.ae(1047, 31990, 18);

		public static string 끥끅() => j.ad[1048] ?? j.ae(1048, 32008, 8);

		public static string 끥끠() => j.ad[1049] ?? j.ae(1049, 32016, 49);

		public static string 끥끯() => j.ad[1050] ?? j.ae(1050, 32065, 8);

		public static string 끥뀆() => j.ad[1051] ?? j.ae(1051, 32073, 4);

		public static string 끥끊() => j.ad[1052] ?? j.ae(1052, 32077, 11);

		public static string 끥끛() => j.ad[1053] ?? j.ae(1053, 32088, 37);

		public static string 끥뀝() => j.ad[1054] ?? j.ae(1054, 32125, 8);

		public static string 끥뀿() => j.ad[1055] ?? j.ae(1055, 32133, 45);

		public static string 끥뀦() => j.ad[1056] ?? j.ae(1056, 32178, 11);

		public static string 끥뀯() => j.ad[1057] ?? j.ae(1057, 32189, 5);

		public static string 끥끋() => j.ad[1058] ?? j.ae(1058, 32194, 2);

		public static string 끥뀘() => j.ad[1059] ?? j.ae(1059, 32196, 6);

		public static string 끥끃() => j.ad[1060] ?? j.ae(1060, 32202, 8);

		public static string 끥끐() => j.ad[1061] ?? j.ae(1061, 32210, 9);

		public static string 끥뀥() => j.ad[1062] ?? j.ae(1062, 32219, 6);

		public static string 끥끉() => j.ad[1063] ?? j.ae(1063, 32225, 11);

		public static string 끥뀚() => j.ad[1064] ?? j.ae(1064, 32236, 12);

		public static string 끥뀏() => j.ad[1065] ?? j.ae(1065, 32248, 7);

		public static string 끥끀() => j.ad[1066] ?? j.ae(1066, 32255, 5);

		public static string 끥꿽() => j.ad[1067] ?? j.ae(1067, 32260, 7);

		public static string 끥끱() => j.ad[1068] ?? j.ae(1068, 32267, 5);

		public static string 끥끖() => j.ad[1069] ?? j.ae(1069, 32272, 2);

		public static string 끥뀩() => j.ad[1070] ?? j.ae(1070, 32274, 31);

		public static string 끥끍() => j.ad[1071] ?? j.ae(1071, 32305, 20);

		public static string 끥끫() => j.ad[1072] ?? j.ae(1072, 32325, 14);

		public static string 끥뀵() => j.ad[1073] ?? j.ae(1073, 32339, 22);

		public static string 끥뀴() => j.ad[1074] ?? j.ae(1074, 32361, 14);

		public static string 끥뀋() => j.ad[1075] ?? j.ae(1075, 32375, 35);

		public static string 끥뀎() => j.ad[1076] ?? j.ae(1076, 32410, 33);

		public static string 끥꿶() => j.ad[1077] ?? j.ae(1077, 32443, 7);

		public static string 끥끘() => j.ad[1078] ?? j.ae(1078, 32450, 6);

		public static string 끥뀺() => j.ad[1079] ?? j.ae(1079, 32456, 16);

		public static string 끥뀷() => j.ad[1080] ?? j.ae(1080, 32472, 16);

		public static string 끥끑() => j.ad[1081] ?? j.ae(1081, 32488, 9);

		public static string 끥뀖() => j.ad[1082] ?? j.ae(1082, 32497, 10);

		public static string 끥뀔() => j.ad[1083] ?? j.ae(1083, 32507, 34);

		public static string 끥끜() => j.ad[1084] ?? j.ae(1084, 32541, 62);

		public static string 끥뀰() => j.ad[1085] ?? j.ae(1085, 32603, 22);

		public static string 끥끴() => j.ad[1086] ?? j.ae(1086, 32625, 8);

		public static string 끥끦() => j.ad[1087] ?? j.ae(1087, 32633, 193);

		public static string 끥끎() => j.ad[1088] ?? j.ae(1088, 32826, 7);

		public static string 끥뀸() => j.ad[1089] ?? j.ae(1089, 32833, 6);

		public static string 끥끩() => j.ad[1090] ?? j.ae(1090, 32839, 6);

		public static string 끥뀫() => j.ad[1091] ?? j.ae(1091, 32845, 6);

		public static string 끥끂() => j.ad[1092] ?? j.ae(1092, 32851, 6);

		public static string 끥끏() => j.ad[1093] ?? j.ae(1093, 32857, 3);

		/// <summary>
		/// A count of 1 still advances the next start by one: 32860 + 1 = 32861 for entry 1095.
		/// </summary>
		public static string 끥끤() => j.ad[1094] ?? j.ae(1094, 32860, 1);

		public static string 끥뀃() => j.ad[1095] ?? j.ae(1095, 32861, 4);

		public static string 끥뀄() => j.ad[1096] ?? j.ae(1096, 32865, 11);

		public static string 끥뀕() => j.ad[1097] ?? j.ae(1097, 32876, 11);

		public static string 끥뀁() => j.ad[1098] ?? j.ae(1098, 32887, 34);

		public static string 끥꿷() => j.ad[1099] ?? j.ae(1099, 32921, 7);

		public static string 끥뀡() => j.ad[1100] ?? j.ae(1100, 32928, 8);

		public static string 끥뀠() => j.ad[1101] ?? j.ae(1101, 32936, 14);

		public static string 끥뀊() => j.ad[1102] ?? j.ae(1102, 32950, 16);

		public static string 끥뀇() => j.ad[1103] ?? j.ae(1103, 32966, 9);

		public static string 끥뀹() => j.ad[1104] ?? j.ae(1104, 32975, 1);

		public static string 끥뀅() => j.ad[1105] ?? j.ae(1105, 32976, 10);

		public static string 끥뀢() => j.ad[1106] ?? j.ae(1106, 32986, 5);

		public static string 끥끲() => j.ad[1107] ?? j.ae(1107, 32991, 10);

		public static string 끥뀗() => j.ad[1108] ?? j.ae(1108, 33001, 20);

		public static string 끥뀮() => j.ad[1109] ?? j.ae(1109, 33021, 12);

		public static string 끥뀈() => j.ad[1110] ?? j.ae(1110, 33033, 43);

		public static string 끥뀍() => j.ad[1111] ?? j.ae(1111, 33076, 15);

		public static string 끥끝() => j.ad[1112] ?? j.ae(1112, 33091, 17);

		public static string 끥꿻() => j.ad[1113] ?? j.ae(1113, 33108, 3);

		public static string 끥끳() => j.ad[1114] ?? j.ae(1114, 33111, 14);

		public static string 끥끟() => j.ad[1115] ?? j.ae(1115, 33125, 1);

		public static string 끥뀑() => j.ad[1116] ?? j.ae(1116, 33126, 10);

		public static string 끥끭() => j.ad[1117] ?? j.ae(1117, 33136, 3);

		public static string 끥뀛() => j.ad[1118] ?? j.ae(1118, 33139, 16);

		public static string 끥꿺() => j.ad[1119] ?? j.ae(1119, 33155, 1);

		public static string 끥뀳() => j.ad[1120] ?? j.ae(1120, 33156, 15);

		public static string 끥끇() => j.ad[1121] ?? j.ae(1121, 33171, 17);

		public static string 끥끡() => j.ad[1122] ?? j.ae(1122, 33188, 1);

		public static string 끥뀀() => j.ad[1123] ?? j.ae(1123, 33189, 10);

		public static string 끥끔() => j.ad[1124] ?? j.ae(1124, 33199, 1);

		public static string 끥끢() => j.ad[1125] ?? j.ae(1125, 33200, 16);

		public static string 끥뀼() => j.ad[1126] ?? j.ae(1126, 33216, 4);

		public static string 끥뀱() => j.ad[1127] ?? j.ae(1127, 33220, 88);

		public static string 끥뀬() => j.ad[1128] ?? j.ae(1128, 33308, 10);

		public static string 끥뀶() => j.ad[1129] ?? j.ae(1129, 33318, 11);

		public static string 끥끰() => j.ad[1130] ?? j.ae(1130, 33329, 4);

		public static string 끥뀽() => j.ad[1131] ?? j.ae(1131, 33333, 4);

		public static string 끥끬() => j.ad[1132] ?? j.ae(1132, 33337, 28);

		public static string 끥끚() => j.ad[1133] ?? j.ae(1133, 33365, 6);

		public static string 끥끒() => j.ad[1134] ?? j.ae(1134, 33371, 40);

		public static string 끥끪() => j.ad[1135] ?? j.ae(1135, 33411, 11);

		public static string 끥뀐() => j.ad[1136] ?? j.ae(1136, 33422, 26);

		public static string 끥끕() => j.ad[1137] ?? j.ae(1137, 33448, 5);

		public static string 끥끵() => j.ad[1138] ?? j.ae(1138, 33453, 19);

		public static string 끥끗() => j.ad[1139] ?? j.ae(1139, 33472, 11);

		public static string 끥끨() => j.ad[1140] ?? j.ae(1140, 33483, 4);

		public static string 끥끓() => j.ad[1141] ?? j.ae(1141, 33487, 15);

		public static string 끥뀓() => j.ad[1142] ?? j.ae(1142, 33502, 65);

		public static string 끥끁() => j.ad[1143] ?? j.ae(1143, 33567, 28);

		public static string 끥뀞() => j.ad[1144] ?? j.ae(1144, 33595, 76);

		public static string 끥뀉() => j.ad[1145] ?? j.ae(1145, 33671, 1);

		public static string 끥꿾() => j.ad[1146] ?? j.ae(1146, 33672, 7);

		public static string 끥뀜() => j.ad[1147] ?? j.ae(1147, 33679, 7);

		public static string 끥끈() => j.ad[1148] ?? j.ae(1148, 33686, 39);

		public static string 끥끧() => j.ad[1149] ?? j.ae(1149, 33725, 38);

		public static string 끥끙() => j.ad[1150] ?? j.ae(1150, 33763, 80);

		public static string 끥뀙() => j.ad[1151] ?? j.ae(1151, 33843, 2);

		/// <summary>
		/// Entries 1152 to 1157 each have a count of 2, so their starts step by two from 33845 to
		/// 33855, and entry 1158 begins at 33857.
		/// </summary>
		public static string 뀭꿹() => j.ad[1152] ?? j.ae(1152, 33845, 2);

		public static string 뀭뀻() => j.ad[1153] ?? j.ae(1153, 33847, 2);

		public static string 뀭끮() => j.ad[1154] ?? j.ae(1154, 33849, 2);

		public static string 뀭뀟() => j.ad[1155] ?? j.ae(1155, 33851, 2);

		public static string 뀭꿿() => j.ad[1156] ?? j.ae(1156, 33853, 2);

		public static string 뀭뀧() => j.ad[1157] ?? j.ae(1157, 33855, 2);

		public static string 뀭뀾() => j.ad[1158] ?? j.ae(1158, 33857, 76);

		public static string 뀭뀨() => j.ad[1159] ?? j.ae(1159, 33933, 173);

		public static string 뀭끥() => j.ad[1160] ?? j.ae(1160, 34106, 65);

		public static string 뀭뀭() => j.ad[1161] ?? j.ae(1161, 34171, 95);

		/// <summary>
		/// 34266 + 270 = 34536, the start of entry 1163.
		/// </summary>
		public static string 뀭뀂() => j.ad[1162] ?? j.ae(1162, 34266, 270);

		public static string 뀭뀌() => j.ad[1163] ?? j.ae(1163, 34536, 74);

		public static string 뀭끣() => j.ad[1164] ?? j.ae(1164, 34610, 153);

		public static string 뀭뀣() => j.ad[1165] ?? j.ae(1165, 34763, 76);

		public static string 뀭끆() => j.ad[1166] ?? j.ae(1166, 34839, 111);

		public static string 뀭뀤() => j.ad[1167] ?? j.ae(1167, 34950, 123);

		public static string 뀭끄() => j.ad[1168] ?? j.ae(1168, 35073, 158);

		public static string 뀭끞() => j.ad[1169] ?? j.ae(1169, 35231, 117);

		public static string 뀭끌() => j.ad[1170] ?? j.ae(1170, 35348, 181);

		public static string 뀭꿸() => j.ad[1171] ?? j.ae(1171, 35529, 3);

		public static string 뀭뀲() => j.ad[1172] ?? j.ae(1172, 35532, 3);

		public static string 뀭뀒() => j.ad[1173] ?? j.ae(1173, 35535, 30);

		public static string 뀭꿼() => j.ad[1174] ?? j.ae(1174, 35565, 29);

		public static string 뀭뀪() => j.ad[1175] ?? j.ae(1175, 35594, 30);

		public static string 뀭끅() => j.ad[1176] ?? j.ae(1176, 35624, 28);

		public static string 뀭끠() => j.ad[1177] ?? j.ae(1177, 35652, 35);

		public static string 뀭끯() => j.ad[1178] ?? j.ae(1178, 35687, 8);

		/// <summary>
		/// This is among the longest counts. 35695 + 345 = 36040 is where entry 1180 begins.
		/// </summary>
		public static string 뀭뀆() => j.ad[1179] ?? j.ae(1179, 35695, 345);

		public static string 뀭끊() => j.ad[1180] ?? j.ae(1180, 36040, 21);

		public static string 뀭끛() => j.ad[1181] ?? j.ae(1181, 36061, 15);

		public static string 뀭뀝() => j.ad[1182] ?? j.ae(1182, 36076, 23);

		public static string 뀭뀿() => j.ad[1183] ?? j.ae(1183, 36099, 36);

		public static string 뀭뀦() => j.ad[1184] ?? j.ae(1184, 36135, 14);

		public static string 뀭뀯() => j.ad[1185] ?? j.ae(1185, 36149, 8);

		public static string 뀭끋() => j.ad[1186] ?? j.ae(1186, 36157, 7);

		public static string 뀭뀘() => j.ad[1187] ?? j.ae(1187, 36164, 17);

		public static string 뀭끃() => j.ad[1188] ?? j.ae(1188, 36181, 17);

		public static string 뀭끐() => j.ad[1189] ?? j.ae(1189, 36198, 10);

		public static string 뀭뀥() => j.ad[1190] ?? j.ae(1190, 36208, 11);

		public static string 뀭끉() => j.ad[1191] ?? j.ae(1191, 36219, 3);

		public static string 뀭뀚() => j.ad[1192] ?? j.ae(1192, 36222, 58);

		public static string 뀭뀏() => j.ad[1193] ?? j.ae(1193, 36280, 7);

		public static string 뀭끀() => j.ad[1194] ?? j.ae(1194, 36287, 4);

		public static string 뀭꿽() => j.ad[1195] ?? j.ae(1195, 36291, 5);

		public static string 뀭끱() => j.ad[1196] ?? j.ae(1196, 36296, 5);

		public static string 뀭끖() => j.ad[1197] ?? j.ae(1197, 36301, 65);

		public static string 뀭뀩() => j.ad[1198] ?? j.ae(1198, 36366, 28);

		public static string 뀭끍() => j.ad[1199] ?? j.ae(1199, 36394, 48);

		public static string 뀭끫() => j.ad[1200] ?? j.ae(1200, 36442, 8);

		public static string 뀭뀵() => j.ad[1201] ?? j.ae(1201, 36450, 14);

		public static string 뀭뀴() => j.ad[1202] ?? j.ae(1202, 36464, 6);

		public static string 뀭뀋() => j.ad[1203] ?? j.ae(1203, 36470, 13);

		public static string 뀭뀎() => j.ad[1204] ?? j.ae(1204, 36483, 8);

		public static string 뀭꿶() => j.ad[1205] ?? j.ae(1205, 36491, 19);

		public static string 뀭끘() => j.ad[1206] ?? j.ae(1206, 36510, 7);

		public static string 뀭뀺() => j.ad[1207] ?? j.ae(1207, 36517, 46);

		public static string 뀭뀷() => j.ad[1208] ?? j.ae(1208, 36563, 49);

		public static string 뀭끑() => j.ad[1209] ?? j.ae(1209, 36612, 41);

		public static string 뀭뀖() => j.ad[1210] ?? j.ae(1210, 36653, 6);

		public static string 뀭뀔() => j.ad[1211] ?? j.ae(1211, 36659, 18);

		public static string 뀭끜() => j.ad[1212] ?? j.ae(1212, 36677, 52);

		public static string 뀭뀰() => j.ad[1213] ?? j.ae(1213, 36729, 47);

		public static string 뀭끴() => j.ad[1214] ?? j.ae(1214, 36776, 57);

		public static string 뀭끦() => j.ad[1215] ?? j.ae(1215, 36833, 7);

		public static string 뀭끎() => j.ad[1216] ?? j.ae(1216, 36840, 5);

		public static string 뀭뀸() => j.ad[1217] ?? j.ae(1217, 36845, 7);

		public static string 뀭끩() => j.ad[1218] ?? j.ae(1218, 36852, 7);

		public static string 뀭뀫() => j.ad[1219] ?? j.ae(1219, 36859, 14);

		public static string 뀭끂() => j.ad[1220] ?? j.ae(1220, 36873, 15);

		public static string 뀭끏() => j.ad[1221] ?? j.ae(1221, 36888, 1);

		public static string 뀭끤() => j.ad[1222] ?? j.ae(1222, 36889, 49);

		public static string 뀭뀃() => j.ad[1223] ?? j.ae(1223, 36938, 11);

		public static string 뀭뀄() => j.ad[1224] ?? j.ae(1224, 36949, 56);

		public static string 뀭뀕() => j.ad[1225] ?? j.ae(1225, 37005, 11);

		public static string 뀭뀁() => j.ad[1226] ?? j.ae(1226, 37016, 13);

		public static string 뀭꿷() => j.ad[1227] ?? j.ae(1227, 37029, 7);

		public static string 뀭뀡() => j.ad[1228] ?? j.ae(1228, 37036, 12);

		public static string 뀭뀠() => j.ad[1229] ?? j.ae(1229, 37048, 7);

		public static string 뀭뀊() => j.ad[1230] ?? j.ae(1230, 37055, 10);

		public static string 뀭뀇() => j.ad[1231] ?? j.ae(1231, 37065, 14);

		public static string 뀭뀹() => j.ad[1232] ?? j.ae(1232, 37079, 12);

		public static string 뀭뀅() => j.ad[1233] ?? j.ae(1233, 37091, 6);

		/// <summary>
		/// 37097 + 359 = 37456, the start of entry 1235. The next entry is only 2 long, so entry
		/// 1236 starts at 37458.
		/// </summary>
		public static string 뀭뀢() => j.ad[1234] ?? j.ae(1234, 37097, 359);

		public static string 뀭끲() => j.ad[1235] ?? j.ae(1235, 37456, 2);

		public static string 뀭뀗() => j.ad[1236] ?? j.ae(1236, 37458, 15);

		public static string 뀭뀮() => j.ad[1237] ?? j.ae(1237, 37473, 32);

		public static string 뀭뀈() => j.ad[1238] ?? j.ae(1238, 37505, 5);

		public static string 뀭뀍() => j.ad[1239] ?? j.ae(1239, 37510, 14);

		public static string 뀭끝() => j.ad[1240] ?? j.ae(1240, 37524, 22);

		public static string 뀭꿻() => j.ad[1241] ?? j.ae(1241, 37546, 20);

		public static string 뀭끳() => j.ad[1242] ?? j.ae(1242, 37566, 23);

		public static string 뀭끟() => j.ad[1243] ?? j.ae(1243, 37589, 18);

		public static string 뀭뀑() => j.ad[1244] ?? j.ae(1244, 37607, 22);

		public static string 뀭끭() => j.ad[1245] ?? j.ae(1245, 37629, 5);

		public static string 뀭뀛() => j.ad[1246] ?? j.ae(1246, 37634, 7);

		public static string 뀭꿺() => j.ad[1247] ?? j.ae(1247, 37641, 8);

		public static string 뀭뀳() => j.ad[1248] ?? j.ae(1248, 37649, 10);

		public static string 뀭끇() => j.ad[1249] ?? j.ae(1249, 37659, 44);

		public static string 뀭끡() => j.ad[1250] ?? j.ae(1250, 37703, 7);

		public static string 뀭뀀() => j.ad[1251] ?? j.ae(1251, 37710, 7);

		public static string 뀭끔() => j.ad[1252] ?? j.ae(1252, 37717, 9);

		public static string 뀭끢() => j.ad[1253] ?? j.ae(1253, 37726, 9);

		public static string 뀭뀼() => j.ad[1254] ?? j.ae(1254, 37735, 7);

		public static string 뀭뀱() => j.ad[1255] ?? j.ae(1255, 37742, 7);

		public static string 뀭뀬() => j.ad[1256] ?? j.ae(1256, 37749, 3);

		public static string 뀭뀶() => j.ad[1257] ?? j.ae(1257, 37752, 6);

		public static string 뀭끰() => j.ad[1258] ?? j.ae(1258, 37758, 7);

		public static string 뀭뀽() => j.ad[1259] ?? j.ae(1259, 37765, 7);

		public static string 뀭끬() => j.ad[1260] ?? j.ae(1260, 37772, 10);

		public static string 뀭끚() => j.ad[1261] ?? j.ae(1261, 37782, 30);

		public static string 뀭끒() => j.ad[1262] ?? j.ae(1262, 37812, 10);

		public static string 뀭끪() => j.ad[1263] ?? j.ae(1263, 37822, 14);

		public static string 뀭뀐() => j.ad[1264] ?? j.ae(1264, 37836, 11);

		public static string 뀭끕() => j.ad[1265] ?? j.ae(1265, 37847, 11);

		public static string 뀭끵() => j.ad[1266] ?? j.ae(1266, 37858, 10);

		public static string 뀭끗() => j.ad[1267] ?? j.ae(1267, 37868, 19);

		public static string 뀭끨() => j.ad[1268] ?? j.ae(1268, 37887, 10);

		public static string 뀭끓() => j.ad[1269] ?? j.ae(1269, 37897, 10);

		public static string 뀭뀓() => j.ad[1270] ?? j.ae(1270, 37907, 20);

		public static string 뀭끁() => j.ad[1271] ?? j.ae(1271, 37927, 19);

		public static string 뀭뀞() => j.ad[1272] ?? j.ae(1272, 37946, 8);

		public static string 뀭뀉() => j.ad[1273] ?? j.ae(1273, 37954, 7);

		public static string 뀭꿾() => j.ad[1274] ?? j.ae(1274, 37961, 9);

		public static string 뀭뀜() => j.ad[1275] ?? j.ae(1275, 37970, 6);

		public static string 뀭끈() => j.ad[1276] ?? j.ae(1276, 37976, 10);

		public static string 뀭끧() => j.ad[1277] ?? j.ae(1277, 37986, 5);

		public static string 뀭끙() => j.ad[1278] ?? j.ae(1278, 37991, 6);

		public static string 뀭뀙() => j.ad[1279] ?? j.ae(1279, 37997, 6);

		/// <summary>
		/// Index 1280 continues the run from 1279, whose range ends just before 37997 + 6 = 38003.
		/// </summary>
		public static string 뀂꿹() => j.ad[1280] ?? j.ae(1280, 38003, 10);

		public static string 뀂뀻() => j.ad[1281] ?? j.ae(1281, 38013, 36);

		public static string 뀂끮() => j.ad[1282] ?? j.ae(1282, 38049, 10);

		public static string 뀂뀟() => j.ad[1283] ?? j.ae(1283, 38059, 6);

		public static string 뀂꿿() => j.ad[1284] ?? j.ae(1284, 38065, 8);

		public static string 뀂뀧() => j.ad[1285] ?? j.ae(1285, 38073, 8);

		public static string 뀂뀾() => j.ad[1286] ?? j.ae(1286, 38081, 13);

		public static string 뀂뀨() => j.ad[1287] ?? j.ae(1287, 38094, 13);

		public static string 뀂끥() => j.ad[1288] ?? j.ae(1288, 38107, 9);

		public static string 뀂뀭() => j.ad[1289] ?? j.ae(1289, 38116, 3);

		public static string 뀂뀂() => j.ad[1290] ?? j.ae(1290, 38119, 14);

		public static string 뀂뀌() => j.ad[1291] ?? j.ae(1291, 38133, 7);

		public static string 뀂끣() => j.ad[1292] ?? j.ae(1292, 38140, 7);

		public static string 뀂뀣() => j.ad[1293] ?? j.ae(1293, 38147, 12);

		public static string 뀂끆() => j.ad[1294] ?? j.ae(1294, 38159, 13);

		public static string 뀂뀤() => j.ad[1295] ?? j.ae(1295, 38172, 8);

		public static string 뀂끄() => j.ad[1296] ?? j.ae(1296, 38180, 10);

		public static string 뀂끞() => j.ad[1297] ?? j.ae(1297, 38190, 10);

		public static string 뀂끌() => j.ad[1298] ?? j.ae(1298, 38200, 11);

		public static string 뀂꿸() => j.ad[1299] ?? j.ae(1299, 38211, 11);

		public static string 뀂뀲() => j.ad[1300] ?? j.ae(1300, 38222, 5);

		public static string 뀂뀒() => j.ad[1301] ?? j.ae(1301, 38227, 36);

		public static string 뀂꿼() => j.ad[1302] ?? j.ae(1302, 38263, 7);

		public static string 뀂뀪() => j.ad[1303] ?? j.ae(1303, 38270, 33);

		public static string 뀂끅() => j.ad[1304] ?? j.ae(1304, 38303, 7);

		public static string 뀂끠() => j.ad[1305] ?? j.ae(1305, 38310, 14);

		public static string 뀂끯() => j.ad[1306] ?? j.ae(1306, 38324, 36);

		public static string 뀂뀆() => j.ad[1307] ?? j.ae(1307, 38360, 9);

		public static string 뀂끊() => j.ad[1308] ?? j.ae(1308, 38369, 5);

		public static string 뀂끛() => j.ad[1309] ?? j.ae(1309, 38374, 16);

		public static string 뀂뀝() => j.ad[1310] ?? j.ae(1310, 38390, 3);

		public static string 뀂뀿() => j.ad[1311] ?? j.ae(1311, 38393, 16);

		public static string 뀂뀦() => j.ad[1312] ?? j.ae(1312, 38409, 4);

		public static string 뀂뀯() => j.ad[1313] ?? j.ae(1313, 38413, 6);

		public static string 뀂끋() => j.ad[1314] ?? j.ae(1314, 38419, 3);

		public static string 뀂뀘() => j.ad[1315] ?? j.ae(1315, 38422, 13);

		public static string 뀂끃() => j.ad[1316] ?? j.ae(1316, 38435, 3);

		public static string 뀂끐() => j.ad[1317] ?? j.ae(1317, 38438, 10);

		public static string 뀂뀥() => j.ad[1318] ?? j.ae(1318, 38448, 11);

		public static string 뀂끉() => j.ad[1319] ?? j.ae(1319, 38459, 4);

		public static string 뀂뀚() => j.ad[1320] ?? j.ae(1320, 38463, 9);

		public static string 뀂뀏() => j.ad[1321] ?? j.ae(1321, 38472, 5);

		public static string 뀂끀() => j.ad[1322] ?? j.ae(1322, 38477, 7);

		public static string 뀂꿽() => j.ad[1323] ?? j.ae(1323, 38484, 4);

		public static string 뀂끱() => j.ad[1324] ?? j.ae(1324, 38488, 6);

		public static string 뀂끖() => j.ad[1325] ?? j.ae(1325, 38494, 13);

		public static string 뀂뀩() => j.ad[1326] ?? j.ae(1326, 38507, 10);

		public static string 뀂끍() => j.ad[1327] ?? j.ae(1327, 38517, 25);

		public static string 뀂끫() => j.ad[1328] ?? j.ae(1328, 38542, 10);

		public static string 뀂뀵() => j.ad[1329] ?? j.ae(1329, 38552, 11);

		public static string 뀂뀴() => j.ad[1330] ?? j.ae(1330, 38563, 15);

		/// <summary>
		/// This is the last entry here, and it covers 38578 up to 38605. A further entry 1332 would
		/// start at 38578 + 28 = 38606. Entries 1012 to 1331 make 320 accessors, and their counts
		/// add up to 38606 − 30516 = 8090.
		/// </summary>
		public static string 뀂뀋() => j.ad[1331] ?? j.ae(1331, 38578, 28);
	}
}
