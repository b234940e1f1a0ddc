Namespace a
    Partial Friend Class StringTable

        ''' <summary>
        ''' Indexed by the number each accessor carries in its name, 1332 to 1651 in this file. The
        ''' array must exist with an upper bound of at least 1651 before any accessor runs. While it
        ''' is still Nothing, every accessor throws NullReferenceException. If it is shorter, the
        ''' higher accessors throw IndexOutOfRangeException.
        ''' </summary>
        Friend Shared CachedStrings() As String

        ''' <summary>
        ''' Every accessor here has one shape: read slot N of CachedStrings and, only when that slot
        ''' holds Nothing, call ev with N, a running second argument and a positive third argument.
        ''' The number in the method name, the array index and the first argument to ev must stay
        ''' equal. A copied block with only some of them edited returns another entry's text.
        ''' </summary>
        Public Shared Function String1332() As String
            ' If evaluates ev only when the slot is Nothing, so any value already in the slot
            ' comes back without calling ev. No accessor in this file assigns to CachedStrings. A
            ' slot stays Nothing, and ev runs again on every call, until something else stores a
            ' value there.
            Return If(CachedStrings(1332), ev(1332, 19904, 1))
        End Function

        ''' <summary>
        ''' Each accessor is declared Public, but the class is Friend, so no accessor here can be
        ''' called from outside this assembly, whatever its own modifier says.
        ''' </summary>
        Public Shared Function String1333() As String
            ' The second arguments form an unbroken chain: each equals the previous accessor's
            ' second argument plus its third. Here 19904 + 1 = 19905, and the next accessor starts
            ' at 19905 + 31 = 19936. To keep the chain, any change to a third argument must shift
            ' every later second argument by the same amount. Raising 31 to 32 would move
            ' String1334 to 19937 and every accessor after it by one.
            Return If(CachedStrings(1333), ev(1333, 19905, 31))
        End Function

        ''' <summary>
        ''' Each accessor is Shared and is called on the class itself, with no instance, so every
        ''' caller shares the same CachedStrings slots.
        ''' </summary>
        Public Shared Function String1334() As String
            ' The If expression takes no lock. Two threads that find the same slot empty at the
            ' same moment will each call ev for it, and this holds for every accessor in the file.
            Return If(CachedStrings(1334), ev(1334, 19936, 18))
        End Function

        Public Shared Function String1335() As String
            ' 19936 + 18 = 19954 is where this accessor starts, and 19954 + 14 = 19968 is where
            ' String1336 starts, so the chain holds on both sides of this block.
            Return If(CachedStrings(1335), ev(1335, 19954, 14))
        End Function

        Public Shared Function String1336() As String
            ' 19968 + 20 = 19988, the second argument of String1337. To check any block, add its
            ' second and third arguments and compare the sum with the next block's second
            ' argument.
            Return If(CachedStrings(1336), ev(1336, 19968, 20))
        End Function

        Public Shared Function String1337() As String
            ' 19988 + 8 = 19996 starts String1338. These numbers are literals and are not computed
            ' from neighbouring accessors, so nothing at run time detects a broken chain; only
            ' reading the arithmetic does.
            Return If(CachedStrings(1337), ev(1337, 19988, 8))
        End Function

        Public Shared Function String1338() As String
            ' 19996 + 16 = 20012 starts String1339. The slot is read once per call, and ev is
            ' reached only when that single read gives Nothing.
            Return If(CachedStrings(1338), ev(1338, 19996, 16))
        End Function

        Public Shared Function String1339() As String
            ' A third argument of 3 moves the chain only slightly: 20012 + 3 = 20015 starts
            ' String1340.
            Return If(CachedStrings(1339), ev(1339, 20012, 3))
        End Function

        Public Shared Function String1340() As String
            ' Because every second argument is a literal, deleting this accessor would not shift
            ' the later ones. The values 20015 to 20020 would then belong to no accessor in this
            ' file, and String1341 would still start at 20021.
            Return If(CachedStrings(1340), ev(1340, 20015, 6))
        End Function

        Public Shared Function String1341() As String
            ' 20021 + 4 = 20025 starts String1342. If ev throws, the exception leaves this method
            ' unhandled, and this code leaves CachedStrings(1341) exactly as it found it.
            Return If(CachedStrings(1341), ev(1341, 20021, 4))
        End Function

        Public Shared Function String1342() As String
            ' 20025 + 22 = 20047 starts String1343, and 20047 + 44 = 20091 starts String1344.
            Return If(CachedStrings(1342), ev(1342, 20025, 22))
        End Function

        Public Shared Function String1343() As String
            Return If(CachedStrings(1343), ev(1343, 20047, 44))
        End Function

        Public Shared Function String1344() As String
            ' This is the largest third argument in the run, and the chain still holds: 20091 +
            ' 101 = 20192, where String1345 begins.
            Return If(CachedStrings(1344), ev(1344, 20091, 101))
        End Function

        Public Shared Function String1345() As String
            ' 20192 + 8 = 20200 starts String1346. Whatever ev returns comes back unchanged, so a
            ' Nothing from ev reaches the caller as Nothing.
            Return If(CachedStrings(1345), ev(1345, 20192, 8))
        End Function

        Public Shared Function String1346() As String
            ' 20200 + 9 = 20209, and String1347 then passes 38: 20209 + 38 = 20247, the start of
            ' String1348.
            Return If(CachedStrings(1346), ev(1346, 20200, 9))
        End Function

        Public Shared Function String1347() As String
            Return If(CachedStrings(1347), ev(1347, 20209, 38))
        End Function

        Public Shared Function String1348() As String
            ' String1348 and String1349 both pass 6, and String1350 and String1351 both pass 8, so
            ' across these four blocks the chain runs 20247, 20253, 20259, 20267, 20275.
            Return If(CachedStrings(1348), ev(1348, 20247, 6))
        End Function

        Public Shared Function String1349() As String
            Return If(CachedStrings(1349), ev(1349, 20253, 6))
        End Function

        Public Shared Function String1350() As String
            Return If(CachedStrings(1350), ev(1350, 20259, 8))
        End Function

        Public Shared Function String1351() As String
            Return If(CachedStrings(1351), ev(1351, 20267, 8))
        End Function

        Public Shared Function String1352() As String
            ' 20275 + 10 = 20285 and 20285 + 10 = 20295, so String1352 and String1353 step by the
            ' same amount and String1354 starts at 20295.
            Return If(CachedStrings(1352), ev(1352, 20275, 10))
        End Function

        Public Shared Function String1353() As String
            Return If(CachedStrings(1353), ev(1353, 20285, 10))
        End Function

        Public Shared Function String1354() As String
            ' 20295 + 4 = 20299 starts String1355. Each accessor reads only its own slot, so
            ' calling this one first, last or never has no effect on any other accessor's result.
            Return If(CachedStrings(1354), ev(1354, 20295, 4))
        End Function

        Public Shared Function String1355() As String
            ' 20299 + 40 = 20339 starts String1356, and 20339 + 15 = 20354 starts String1357.
            Return If(CachedStrings(1355), ev(1355, 20299, 40))
        End Function

        Public Shared Function String1356() As String
            Return If(CachedStrings(1356), ev(1356, 20339, 15))
        End Function

        Public Shared Function String1357() As String
            ' 20354 + 5 = 20359, 20359 + 4 = 20363 and 20363 + 4 = 20367 carry the chain from
            ' String1357 to String1360.
            Return If(CachedStrings(1357), ev(1357, 20354, 5))
        End Function

        Public Shared Function String1358() As String
            Return If(CachedStrings(1358), ev(1358, 20359, 4))
        End Function

        Public Shared Function String1359() As String
            Return If(CachedStrings(1359), ev(1359, 20363, 4))
        End Function

        Public Shared Function String1360() As String
            Return If(CachedStrings(1360), ev(1360, 20367, 8))
        End Function

        Public Shared Function String1361() As String
            Return If(CachedStrings(1361), ev(1361, 20375, 6))
        End Function

        Public Shared Function String1362() As String
            ' 20381 + 34 = 20415 starts String1363, whose third argument of 3 leads to 20418 for
            ' String1364.
            Return If(CachedStrings(1362), ev(1362, 20381, 34))
        End Function

        Public Shared Function String1363() As String
            Return If(CachedStrings(1363), ev(1363, 20415, 3))
        End Function

        Public Shared Function String1364() As String
            ' 20418 + 30 = 20448 starts String1365, and 20448 + 23 = 20471 starts String1366.
            Return If(CachedStrings(1364), ev(1364, 20418, 30))
        End Function

        Public Shared Function String1365() As String
            Return If(CachedStrings(1365), ev(1365, 20448, 23))
        End Function

        Public Shared Function String1366() As String
            ' 20471 + 3 = 20474 starts String1367. CachedStrings is read afresh on every call, so
            ' if other code replaces the whole array, the next call here looks in the new array's
            ' slot 1366.
            Return If(CachedStrings(1366), ev(1366, 20471, 3))
        End Function

        Public Shared Function String1367() As String
            Return If(CachedStrings(1367), ev(1367, 20474, 9))
        End Function

        Public Shared Function String1368() As String
            Return If(CachedStrings(1368), ev(1368, 20483, 5))
        End Function

        Public Shared Function String1369() As String
            ' 20488 + 12 = 20500 starts String1370, and 20500 + 16 = 20516 starts String1371.
            Return If(CachedStrings(1369), ev(1369, 20488, 12))
        End Function

        Public Shared Function String1370() As String
            Return If(CachedStrings(1370), ev(1370, 20500, 16))
        End Function

        Public Shared Function String1371() As String
            ' 20516 + 9 = 20525, 20525 + 4 = 20529 and 20529 + 5 = 20534 carry the chain to
            ' String1374.
            Return If(CachedStrings(1371), ev(1371, 20516, 9))
        End Function

        Public Shared Function String1372() As String
            Return If(CachedStrings(1372), ev(1372, 20525, 4))
        End Function

        Public Shared Function String1373() As String
            Return If(CachedStrings(1373), ev(1373, 20529, 5))
        End Function

        Public Shared Function String1374() As String
            ' 20534 + 22 = 20556, the second argument of String1375.
            Return If(CachedStrings(1374), ev(1374, 20534, 22))
        End Function

        Public Shared Function String1375() As String
            ' The third argument is 1 here, as in String1332 and String1395, the smallest value in
            ' this run. No accessor passes zero, so no two accessors share a starting second
            ' argument.
            Return If(CachedStrings(1375), ev(1375, 20556, 1))
        End Function

        Public Shared Function String1376() As String
            ' 20557 + 85 = 20642 matches the start of String1377, the second-largest step in the
            ' run. String1377 then passes 69, and 20642 + 69 = 20711 gives String1378's start.
            Return If(CachedStrings(1376), ev(1376, 20557, 85))
        End Function

        Public Shared Function String1377() As String
            Return If(CachedStrings(1377), ev(1377, 20642, 69))
        End Function

        Public Shared Function String1378() As String
            ' 20711 + 11 = 20722 starts String1379, and 20722 + 6 = 20728 starts String1380.
            Return If(CachedStrings(1378), ev(1378, 20711, 11))
        End Function

        Public Shared Function String1379() As String
            Return If(CachedStrings(1379), ev(1379, 20722, 6))
        End Function

        Public Shared Function String1380() As String
            ' 20728 + 33 = 20761 starts String1381. A new accessor inserted after this one with a
            ' third argument of 5 would start at 20761 and push String1381 to 20766, and every
            ' later second argument would rise by 5.
            Return If(CachedStrings(1380), ev(1380, 20728, 33))
        End Function

        Public Shared Function String1381() As String
            ' 20761 + 9 = 20770, 20770 + 5 = 20775 and 20775 + 10 = 20785 carry the chain to
            ' String1384.
            Return If(CachedStrings(1381), ev(1381, 20761, 9))
        End Function

        Public Shared Function String1382() As String
            Return If(CachedStrings(1382), ev(1382, 20770, 5))
        End Function

        Public Shared Function String1383() As String
            Return If(CachedStrings(1383), ev(1383, 20775, 10))
        End Function

        Public Shared Function String1384() As String
            ' 20785 + 4 = 20789 and 20789 + 4 = 20793, then String1386 passes 7 to reach 20800.
            Return If(CachedStrings(1384), ev(1384, 20785, 4))
        End Function

        Public Shared Function String1385() As String
            Return If(CachedStrings(1385), ev(1385, 20789, 4))
        End Function

        Public Shared Function String1386() As String
            Return If(CachedStrings(1386), ev(1386, 20793, 7))
        End Function

        Public Shared Function String1387() As String
            ' String1387, String1388 and String1389 each pass 6, so the chain steps 20800, 20806,
            ' 20812, 20818.
            Return If(CachedStrings(1387), ev(1387, 20800, 6))
        End Function

        Public Shared Function String1388() As String
            Return If(CachedStrings(1388), ev(1388, 20806, 6))
        End Function

        Public Shared Function String1389() As String
            Return If(CachedStrings(1389), ev(1389, 20812, 6))
        End Function

        Public Shared Function String1390() As String
            Return If(CachedStrings(1390), ev(1390, 20818, 4))
        End Function

        Public Shared Function String1391() As String
            Return If(CachedStrings(1391), ev(1391, 20822, 10))
        End Function

        Public Shared Function String1392() As String
            ' 20832 + 5 = 20837 and 20837 + 6 = 20843, then String1394 adds 14 to reach 20857.
            Return If(CachedStrings(1392), ev(1392, 20832, 5))
        End Function

        Public Shared Function String1393() As String
            Return If(CachedStrings(1393), ev(1393, 20837, 6))
        End Function

        Public Shared Function String1394() As String
            Return If(CachedStrings(1394), ev(1394, 20843, 14))
        End Function

        Public Shared Function String1395() As String
            ' Another third argument of 1: 20857 + 1 = 20858, which is the second argument of
            ' String1396.
            Return If(CachedStrings(1395), ev(1395, 20857, 1))
        End Function

        Public Shared Function String1396() As String
            ' 20858 + 11 = 20869 starts String1397, and 20869 + 8 = 20877 starts String1398.
            Return If(CachedStrings(1396), ev(1396, 20858, 11))
        End Function

        Public Shared Function String1397() As String
            Return If(CachedStrings(1397), ev(1397, 20869, 8))
        End Function

        Public Shared Function String1398() As String
            ' 20877 + 6 = 20883 starts String1399, and 20883 + 18 = 20901 starts String1400.
            Return If(CachedStrings(1398), ev(1398, 20877, 6))
        End Function

        Public Shared Function String1399() As String
            Return If(CachedStrings(1399), ev(1399, 20883, 18))
        End Function

        Public Shared Function String1400() As String
            ' This is the only third argument of 2 in the file, and 20901 + 2 = 20903 is the start
            ' of String1401.
            Return If(CachedStrings(1400), ev(1400, 20901, 2))
        End Function

        Public Shared Function String1401() As String
            ' Arrays start at index 0, so slot 1401 is the 1402nd element. No accessor in this
            ' file reads any slot below 1332.
            Return If(CachedStrings(1401), ev(1401, 20903, 10))
        End Function

        Public Shared Function String1402() As String
            ' From String1402 to String1407 the third arguments are 4, 3, 4, 3, 4 and 4, stepping
            ' the chain through 20913, 20917, 20920, 20924, 20927 and 20931 to 20935.
            Return If(CachedStrings(1402), ev(1402, 20913, 4))
        End Function

        Public Shared Function String1403() As String
            Return If(CachedStrings(1403), ev(1403, 20917, 3))
        End Function

        Public Shared Function String1404() As String
            Return If(CachedStrings(1404), ev(1404, 20920, 4))
        End Function

        Public Shared Function String1405() As String
            Return If(CachedStrings(1405), ev(1405, 20924, 3))
        End Function

        Public Shared Function String1406() As String
            Return If(CachedStrings(1406), ev(1406, 20927, 4))
        End Function

        Public Shared Function String1407() As String
            Return If(CachedStrings(1407), ev(1407, 20931, 4))
        End Function

        Public Shared Function String1408() As String
            ' String1408 and String1409 both pass 12: 20935 + 12 = 20947 and 20947 + 12 = 20959.
            Return If(CachedStrings(1408), ev(1408, 20935, 12))
        End Function

        Public Shared Function String1409() As String
            Return If(CachedStrings(1409), ev(1409, 20947, 12))
        End Function

        Public Shared Function String1410() As String
            Return If(CachedStrings(1410), ev(1410, 20959, 5))
        End Function

        Public Shared Function String1411() As String
            Return If(CachedStrings(1411), ev(1411, 20964, 6))
        End Function

        Public Shared Function String1412() As String
            ' 20970 + 12 = 20982 starts String1413, and 20982 + 6 = 20988 starts String1414.
            Return If(CachedStrings(1412), ev(1412, 20970, 12))
        End Function

        Public Shared Function String1413() As String
            Return If(CachedStrings(1413), ev(1413, 20982, 6))
        End Function

        Public Shared Function String1414() As String
            ' 20988 + 41 = 21029 starts String1415. Swapping the bodies of two neighbouring
            ' accessors would show up as second arguments that no longer rise with the method
            ' number.
            Return If(CachedStrings(1414), ev(1414, 20988, 41))
        End Function

        Public Shared Function String1415() As String
            Return If(CachedStrings(1415), ev(1415, 21029, 9))
        End Function

        Public Shared Function String1416() As String
            Return If(CachedStrings(1416), ev(1416, 21038, 6))
        End Function

        Public Shared Function String1417() As String
            ' 21044 + 21 = 21065 starts String1418, and 21065 + 13 = 21078 starts String1419.
            Return If(CachedStrings(1417), ev(1417, 21044, 21))
        End Function

        Public Shared Function String1418() As String
            Return If(CachedStrings(1418), ev(1418, 21065, 13))
        End Function

        Public Shared Function String1419() As String
            ' 21078 + 33 = 21111 starts String1420, and 21111 + 10 = 21121 starts String1421.
            Return If(CachedStrings(1419), ev(1419, 21078, 33))
        End Function

        Public Shared Function String1420() As String
            Return If(CachedStrings(1420), ev(1420, 21111, 10))
        End Function

        Public Shared Function String1421() As String
            ' Suppose this line read CachedStrings(1421) while still passing 1422 to ev. Calls
            ' would look right as long as both slots stayed Nothing, because ev still gets 1422.
            ' The wrong text would appear only once slot 1421 was filled.
            Return If(CachedStrings(1421), ev(1421, 21121, 42))
        End Function

        Public Shared Function String1422() As String
            Return If(CachedStrings(1422), ev(1422, 21163, 9))
        End Function

        Public Shared Function String1423() As String
            ' 21163 + 9 = 21172 starts String1423, and 21172 + 29 = 21201 starts String1424.
            Return If(CachedStrings(1423), ev(1423, 21172, 29))
        End Function

        Public Shared Function String1424() As String
            Return If(CachedStrings(1424), ev(1424, 21201, 12))
        End Function

        Public Shared Function String1425() As String
            ' String1425 and String1427 both pass 35: 21213 + 35 = 21248 and 21260 + 35 = 21295.
            Return If(CachedStrings(1425), ev(1425, 21213, 35))
        End Function

        Public Shared Function String1426() As String
            Return If(CachedStrings(1426), ev(1426, 21248, 12))
        End Function

        Public Shared Function String1427() As String
            Return If(CachedStrings(1427), ev(1427, 21260, 35))
        End Function

        Public Shared Function String1428() As String
            Return If(CachedStrings(1428), ev(1428, 21295, 10))
        End Function

        Public Shared Function String1429() As String
            ' 21305 + 44 = 21349 starts String1430, and 21349 + 10 = 21359 starts String1431.
            Return If(CachedStrings(1429), ev(1429, 21305, 44))
        End Function

        Public Shared Function String1430() As String
            Return If(CachedStrings(1430), ev(1430, 21349, 10))
        End Function

        Public Shared Function String1431() As String
            ' 21359 + 46 = 21405 starts String1432, and 21405 + 7 = 21412 starts String1433.
            Return If(CachedStrings(1431), ev(1431, 21359, 46))
        End Function

        Public Shared Function String1432() As String
            Return If(CachedStrings(1432), ev(1432, 21405, 7))
        End Function

        Public Shared Function String1433() As String
            ' 21412 + 39 = 21451 starts String1434, and 21451 + 12 = 21463 starts String1435.
            Return If(CachedStrings(1433), ev(1433, 21412, 39))
        End Function

        Public Shared Function String1434() As String
            Return If(CachedStrings(1434), ev(1434, 21451, 12))
        End Function

        Public Shared Function String1435() As String
            ' 21463 + 41 = 21504 starts String1436, then 21504 + 10 = 21514 starts String1437.
            Return If(CachedStrings(1435), ev(1435, 21463, 41))
        End Function

        Public Shared Function String1436() As String
            Return If(CachedStrings(1436), ev(1436, 21504, 10))
        End Function

        Public Shared Function String1437() As String
            ' 21514 + 32 = 21546 starts String1438, and 21546 + 10 = 21556 starts String1439.
            Return If(CachedStrings(1437), ev(1437, 21514, 32))
        End Function

        Public Shared Function String1438() As String
            Return If(CachedStrings(1438), ev(1438, 21546, 10))
        End Function

        Public Shared Function String1439() As String
            ' 21556 + 25 = 21581, then 21581 + 12 = 21593, the start of String1441.
            Return If(CachedStrings(1439), ev(1439, 21556, 25))
        End Function

        Public Shared Function String1440() As String
            Return If(CachedStrings(1440), ev(1440, 21581, 12))
        End Function

        Public Shared Function String1441() As String
            ' 21593 + 19 = 21612 starts String1442, and 21612 + 8 = 21620 starts String1443.
            Return If(CachedStrings(1441), ev(1441, 21593, 19))
        End Function

        Public Shared Function String1442() As String
            Return If(CachedStrings(1442), ev(1442, 21612, 8))
        End Function

        Public Shared Function String1443() As String
            Return If(CachedStrings(1443), ev(1443, 21620, 39))
        End Function

        Public Shared Function String1444() As String
            Return If(CachedStrings(1444), ev(1444, 21659, 7))
        End Function

        Public Shared Function String1445() As String
            ' 21666 + 22 = 21688 starts String1446, and 21688 + 13 = 21701 starts String1447.
            Return If(CachedStrings(1445), ev(1445, 21666, 22))
        End Function

        Public Shared Function String1446() As String
            Return If(CachedStrings(1446), ev(1446, 21688, 13))
        End Function

        Public Shared Function String1447() As String
            ' 21701 + 39 = 21740, then 21740 + 11 = 21751, the start of String1449.
            Return If(CachedStrings(1447), ev(1447, 21701, 39))
        End Function

        Public Shared Function String1448() As String
            Return If(CachedStrings(1448), ev(1448, 21740, 11))
        End Function

        Public Shared Function String1449() As String
            ' 21751 + 40 = 21791 starts String1450, and 21791 + 12 = 21803 starts String1451.
            Return If(CachedStrings(1449), ev(1449, 21751, 40))
        End Function

        Public Shared Function String1450() As String
            Return If(CachedStrings(1450), ev(1450, 21791, 12))
        End Function

        Public Shared Function String1451() As String
            ' 21803 + 43 = 21846 starts String1452, and 21846 + 11 = 21857 starts String1453.
            Return If(CachedStrings(1451), ev(1451, 21803, 43))
        End Function

        Public Shared Function String1452() As String
            Return If(CachedStrings(1452), ev(1452, 21846, 11))
        End Function

        Public Shared Function String1453() As String
            ' 21857 + 82 = 21939 matches the start of String1454, which keeps the chain intact
            ' across one of the longest steps.
            Return If(CachedStrings(1453), ev(1453, 21857, 82))
        End Function

        Public Shared Function String1454() As String
            ' 21939 + 8 = 21947 starts String1455, and 21947 + 28 = 21975 starts String1456.
            Return If(CachedStrings(1454), ev(1454, 21939, 8))
        End Function

        Public Shared Function String1455() As String
            Return If(CachedStrings(1455), ev(1455, 21947, 28))
        End Function

        Public Shared Function String1456() As String
            ' 21975 + 5 = 21980, then 21980 + 22 = 22002, the start of String1458.
            Return If(CachedStrings(1456), ev(1456, 21975, 5))
        End Function

        Public Shared Function String1457() As String
            Return If(CachedStrings(1457), ev(1457, 21980, 22))
        End Function

        Public Shared Function String1458() As String
            ' 22002 + 9 = 22011 starts String1459, and 22011 + 33 = 22044 starts String1460.
            Return If(CachedStrings(1458), ev(1458, 22002, 9))
        End Function

        Public Shared Function String1459() As String
            Return If(CachedStrings(1459), ev(1459, 22011, 33))
        End Function

        Public Shared Function String1460() As String
            ' 22044 + 9 = 22053, then 22053 + 28 = 22081, and String1462 adds 7 to reach 22088.
            Return If(CachedStrings(1460), ev(1460, 22044, 9))
        End Function

        Public Shared Function String1461() As String
            Return If(CachedStrings(1461), ev(1461, 22053, 28))
        End Function

        Public Shared Function String1462() As String
            Return If(CachedStrings(1462), ev(1462, 22081, 7))
        End Function

        Public Shared Function String1463() As String
            ' 22088 + 53 = 22141 starts String1464, and 22141 + 9 = 22150 starts String1465.
            Return If(CachedStrings(1463), ev(1463, 22088, 53))
        End Function

        Public Shared Function String1464() As String
            Return If(CachedStrings(1464), ev(1464, 22141, 9))
        End Function

        Public Shared Function String1465() As String
            ' 22150 + 27 = 22177 starts String1466, and 22177 + 6 = 22183 starts String1467.
            Return If(CachedStrings(1465), ev(1465, 22150, 27))
        End Function

        Public Shared Function String1466() As String
            Return If(CachedStrings(1466), ev(1466, 22177, 6))
        End Function

        Public Shared Function String1467() As String
            ' 22183 + 34 = 22217 starts String1468. String1468 and String1469 then pass 6 and 7,
            ' reaching 22223 and 22230.
            Return If(CachedStrings(1467), ev(1467, 22183, 34))
        End Function

        Public Shared Function String1468() As String
            Return If(CachedStrings(1468), ev(1468, 22217, 6))
        End Function

        Public Shared Function String1469() As String
            Return If(CachedStrings(1469), ev(1469, 22223, 7))
        End Function

        Public Shared Function String1470() As String
            ' 22230 + 44 = 22274 starts String1471, and 22274 + 10 = 22284 starts String1472.
            Return If(CachedStrings(1470), ev(1470, 22230, 44))
        End Function

        Public Shared Function String1471() As String
            Return If(CachedStrings(1471), ev(1471, 22274, 10))
        End Function

        Public Shared Function String1472() As String
            ' 22284 + 34 = 22318, then 22318 + 10 = 22328, the start of String1474.
            Return If(CachedStrings(1472), ev(1472, 22284, 34))
        End Function

        Public Shared Function String1473() As String
            Return If(CachedStrings(1473), ev(1473, 22318, 10))
        End Function

        Public Shared Function String1474() As String
            ' 22328 + 69 = 22397 matches the start of String1475, the same step size as
            ' String1377.
            Return If(CachedStrings(1474), ev(1474, 22328, 69))
        End Function

        Public Shared Function String1475() As String
            ' 22397 + 22 = 22419 starts String1476, and 22419 + 10 = 22429 starts String1477.
            Return If(CachedStrings(1475), ev(1475, 22397, 22))
        End Function

        Public Shared Function String1476() As String
            Return If(CachedStrings(1476), ev(1476, 22419, 10))
        End Function

        Public Shared Function String1477() As String
            ' 22429 + 27 = 22456, then 22456 + 11 = 22467, the start of String1479.
            Return If(CachedStrings(1477), ev(1477, 22429, 27))
        End Function

        Public Shared Function String1478() As String
            Return If(CachedStrings(1478), ev(1478, 22456, 11))
        End Function

        Public Shared Function String1479() As String
            ' 22467 + 30 = 22497 starts String1480, and 22497 + 8 = 22505 starts String1481.
            Return If(CachedStrings(1479), ev(1479, 22467, 30))
        End Function

        Public Shared Function String1480() As String
            Return If(CachedStrings(1480), ev(1480, 22497, 8))
        End Function

        Public Shared Function String1481() As String
            ' 22505 + 35 = 22540 starts String1482, and 22540 + 9 = 22549 starts String1483.
            Return If(CachedStrings(1481), ev(1481, 22505, 35))
        End Function

        Public Shared Function String1482() As String
            Return If(CachedStrings(1482), ev(1482, 22540, 9))
        End Function

        Public Shared Function String1483() As String
            ' String1483 and String1485 both pass 39, with String1484's 8 between them: 22549 + 39
            ' = 22588, 22588 + 8 = 22596 and 22596 + 39 = 22635.
            Return If(CachedStrings(1483), ev(1483, 22549, 39))
        End Function

        Public Shared Function String1484() As String
            Return If(CachedStrings(1484), ev(1484, 22588, 8))
        End Function

        Public Shared Function String1485() As String
            Return If(CachedStrings(1485), ev(1485, 22596, 39))
        End Function

        Public Shared Function String1486() As String
            Return If(CachedStrings(1486), ev(1486, 22635, 9))
        End Function

        Public Shared Function String1487() As String
            ' 22644 + 36 = 22680 starts String1488, and 22680 + 14 = 22694 starts String1489.
            Return If(CachedStrings(1487), ev(1487, 22644, 36))
        End Function

        Public Shared Function String1488() As String
            Return If(CachedStrings(1488), ev(1488, 22680, 14))
        End Function

        Public Shared Function String1489() As String
            ' 22694 + 48 = 22742 starts String1490, and 22742 + 10 = 22752 starts String1491.
            Return If(CachedStrings(1489), ev(1489, 22694, 48))
        End Function

        Public Shared Function String1490() As String
            Return If(CachedStrings(1490), ev(1490, 22742, 10))
        End Function

        Public Shared Function String1491() As String
            Return If(CachedStrings(1491), ev(1491, 22752, 36))
        End Function

        Public Shared Function String1492() As String
            Return If(CachedStrings(1492), ev(1492, 22788, 9))
        End Function

        Public Shared Function String1493() As String
            ' 22797 + 27 = 22824 starts String1494, and 22824 + 9 = 22833 starts String1495.
            Return If(CachedStrings(1493), ev(1493, 22797, 27))
        End Function

        Public Shared Function String1494() As String
            Return If(CachedStrings(1494), ev(1494, 22824, 9))
        End Function

        Public Shared Function String1495() As String
            ' 22833 + 29 = 22862 starts String1496, and 22862 + 11 = 22873 starts String1497.
            Return If(CachedStrings(1495), ev(1495, 22833, 29))
        End Function

        Public Shared Function String1496() As String
            Return If(CachedStrings(1496), ev(1496, 22862, 11))
        End Function

        Public Shared Function String1497() As String
            ' 22873 + 41 = 22914, then 22914 + 9 = 22923, the start of String1499.
            Return If(CachedStrings(1497), ev(1497, 22873, 41))
        End Function

        Public Shared Function String1498() As String
            Return If(CachedStrings(1498), ev(1498, 22914, 9))
        End Function

        Public Shared Function String1499() As String
            ' 22923 + 30 = 22953 starts String1500, and 22953 + 9 = 22962 starts String1501.
            Return If(CachedStrings(1499), ev(1499, 22923, 30))
        End Function

        Public Shared Function String1500() As String
            Return If(CachedStrings(1500), ev(1500, 22953, 9))
        End Function

        Public Shared Function String1501() As String
            ' 22962 + 54 = 23016 starts String1502, and 23016 + 9 = 23025 starts String1503.
            Return If(CachedStrings(1501), ev(1501, 22962, 54))
        End Function

        Public Shared Function String1502() As String
            Return If(CachedStrings(1502), ev(1502, 23016, 9))
        End Function

        Public Shared Function String1503() As String
            Return If(CachedStrings(1503), ev(1503, 23025, 30))
        End Function

        Public Shared Function String1504() As String
            Return If(CachedStrings(1504), ev(1504, 23055, 8))
        End Function

        Public Shared Function String1505() As String
            ' 23063 + 38 = 23101 starts String1506, and 23101 + 8 = 23109 starts String1507.
            Return If(CachedStrings(1505), ev(1505, 23063, 38))
        End Function

        Public Shared Function String1506() As String
            Return If(CachedStrings(1506), ev(1506, 23101, 8))
        End Function

        Public Shared Function String1507() As String
            ' 23109 + 27 = 23136, then 23136 + 9 = 23145, the start of String1509.
            Return If(CachedStrings(1507), ev(1507, 23109, 27))
        End Function

        Public Shared Function String1508() As String
            Return If(CachedStrings(1508), ev(1508, 23136, 9))
        End Function

        Public Shared Function String1509() As String
            ' 23145 + 35 = 23180 starts String1510, and 23180 + 12 = 23192 starts String1511.
            Return If(CachedStrings(1509), ev(1509, 23145, 35))
        End Function

        Public Shared Function String1510() As String
            Return If(CachedStrings(1510), ev(1510, 23180, 12))
        End Function

        Public Shared Function String1511() As String
            ' 23192 + 24 = 23216, then 23216 + 11 = 23227, the start of String1513.
            Return If(CachedStrings(1511), ev(1511, 23192, 24))
        End Function

        Public Shared Function String1512() As String
            Return If(CachedStrings(1512), ev(1512, 23216, 11))
        End Function

        Public Shared Function String1513() As String
            ' 23227 + 44 = 23271 starts String1514, and 23271 + 14 = 23285 starts String1515.
            Return If(CachedStrings(1513), ev(1513, 23227, 44))
        End Function

        Public Shared Function String1514() As String
            Return If(CachedStrings(1514), ev(1514, 23271, 14))
        End Function

        Public Shared Function String1515() As String
            ' 23285 + 57 = 23342 starts String1516, one of the larger steps, and 23342 + 10 =
            ' 23352 starts String1517.
            Return If(CachedStrings(1515), ev(1515, 23285, 57))
        End Function

        Public Shared Function String1516() As String
            Return If(CachedStrings(1516), ev(1516, 23342, 10))
        End Function

        Public Shared Function String1517() As String
            ' 23352 + 50 = 23402 starts String1518, and 23402 + 11 = 23413 starts String1519.
            Return If(CachedStrings(1517), ev(1517, 23352, 50))
        End Function

        Public Shared Function String1518() As String
            Return If(CachedStrings(1518), ev(1518, 23402, 11))
        End Function

        Public Shared Function String1519() As String
            ' 23413 + 35 = 23448, the start of String1520.
            Return If(CachedStrings(1519), ev(1519, 23413, 35))
        End Function

        Public Shared Function String1520() As String
            Return If(CachedStrings(1520), ev(1520, 23448, 9))
        End Function

        Public Shared Function String1521() As String
            ' String1520 and String1521 both pass 9, yet each starts where the previous one ended:
            ' 23448 + 9 = 23457 and 23457 + 9 = 23466. Equal third arguments never let two
            ' accessors share a starting point.
            Return If(CachedStrings(1521), ev(1521, 23457, 9))
        End Function

        Public Shared Function String1522() As String
            ' 23466 + 46 = 23512 starts String1523, and 23512 + 10 = 23522 starts String1524.
            Return If(CachedStrings(1522), ev(1522, 23466, 46))
        End Function

        Public Shared Function String1523() As String
            Return If(CachedStrings(1523), ev(1523, 23512, 10))
        End Function

        Public Shared Function String1524() As String
            ' 23522 + 41 = 23563, then 23563 + 10 = 23573, the start of String1526.
            Return If(CachedStrings(1524), ev(1524, 23522, 41))
        End Function

        Public Shared Function String1525() As String
            Return If(CachedStrings(1525), ev(1525, 23563, 10))
        End Function

        Public Shared Function String1526() As String
            ' 23573 + 40 = 23613 starts String1527, and 23613 + 9 = 23622 starts String1528.
            Return If(CachedStrings(1526), ev(1526, 23573, 40))
        End Function

        Public Shared Function String1527() As String
            Return If(CachedStrings(1527), ev(1527, 23613, 9))
        End Function

        Public Shared Function String1528() As String
            ' 23622 + 39 = 23661, then 23661 + 10 = 23671, the start of String1530.
            Return If(CachedStrings(1528), ev(1528, 23622, 39))
        End Function

        Public Shared Function String1529() As String
            Return If(CachedStrings(1529), ev(1529, 23661, 10))
        End Function

        Public Shared Function String1530() As String
            ' 23671 + 42 = 23713 starts String1531, and 23713 + 10 = 23723 starts String1532.
            Return If(CachedStrings(1530), ev(1530, 23671, 42))
        End Function

        Public Shared Function String1531() As String
            Return If(CachedStrings(1531), ev(1531, 23713, 10))
        End Function

        Public Shared Function String1532() As String
            ' 23723 + 31 = 23754, then 23754 + 10 = 23764, the start of String1534.
            Return If(CachedStrings(1532), ev(1532, 23723, 31))
        End Function

        Public Shared Function String1533() As String
            Return If(CachedStrings(1533), ev(1533, 23754, 10))
        End Function

        Public Shared Function String1534() As String
            ' String1534 to String1537 pass 17, 10, 17 and 10, stepping the chain through 23764,
            ' 23781, 23791 and 23808 to 23818.
            Return If(CachedStrings(1534), ev(1534, 23764, 17))
        End Function

        Public Shared Function String1535() As String
            Return If(CachedStrings(1535), ev(1535, 23781, 10))
        End Function

        Public Shared Function String1536() As String
            Return If(CachedStrings(1536), ev(1536, 23791, 17))
        End Function

        Public Shared Function String1537() As String
            Return If(CachedStrings(1537), ev(1537, 23808, 10))
        End Function

        Public Shared Function String1538() As String
            ' 23818 + 31 = 23849 starts String1539, and 23849 + 10 = 23859 starts String1540.
            Return If(CachedStrings(1538), ev(1538, 23818, 31))
        End Function

        Public Shared Function String1539() As String
            Return If(CachedStrings(1539), ev(1539, 23849, 10))
        End Function

        Public Shared Function String1540() As String
            ' 23859 + 37 = 23896, then 23896 + 11 = 23907, the start of String1542.
            Return If(CachedStrings(1540), ev(1540, 23859, 37))
        End Function

        Public Shared Function String1541() As String
            Return If(CachedStrings(1541), ev(1541, 23896, 11))
        End Function

        Public Shared Function String1542() As String
            ' 23907 + 32 = 23939 starts String1543, and 23939 + 9 = 23948 starts String1544.
            Return If(CachedStrings(1542), ev(1542, 23907, 32))
        End Function

        Public Shared Function String1543() As String
            Return If(CachedStrings(1543), ev(1543, 23939, 9))
        End Function

        Public Shared Function String1544() As String
            ' 23948 + 60 = 24008 matches the start of String1545. Steps of this size appear among
            ' mostly shorter ones, so the chain cannot be checked by looking for a fixed stride.
            Return If(CachedStrings(1544), ev(1544, 23948, 60))
        End Function

        Public Shared Function String1545() As String
            Return If(CachedStrings(1545), ev(1545, 24008, 10))
        End Function

        Public Shared Function String1546() As String
            ' 24018 + 49 = 24067 starts String1547, and 24067 + 11 = 24078 starts String1548.
            Return If(CachedStrings(1546), ev(1546, 24018, 49))
        End Function

        Public Shared Function String1547() As String
            Return If(CachedStrings(1547), ev(1547, 24067, 11))
        End Function

        Public Shared Function String1548() As String
            ' 24078 + 58 = 24136 starts String1549, and String1549's 5 then gives 24141.
            Return If(CachedStrings(1548), ev(1548, 24078, 58))
        End Function

        Public Shared Function String1549() As String
            Return If(CachedStrings(1549), ev(1549, 24136, 5))
        End Function

        Public Shared Function String1550() As String
            ' 24141 + 38 = 24179 starts String1551. String1551 and String1552 add 7 and 12 to
            ' reach 24198.
            Return If(CachedStrings(1550), ev(1550, 24141, 38))
        End Function

        Public Shared Function String1551() As String
            Return If(CachedStrings(1551), ev(1551, 24179, 7))
        End Function

        Public Shared Function String1552() As String
            Return If(CachedStrings(1552), ev(1552, 24186, 12))
        End Function

        Public Shared Function String1553() As String
            ' 24198 + 37 = 24235, then 24235 + 7 = 24242, the start of String1555.
            Return If(CachedStrings(1553), ev(1553, 24198, 37))
        End Function

        Public Shared Function String1554() As String
            Return If(CachedStrings(1554), ev(1554, 24235, 7))
        End Function

        Public Shared Function String1555() As String
            ' 24242 + 38 = 24280 starts String1556, and 24280 + 14 = 24294 starts String1557.
            Return If(CachedStrings(1555), ev(1555, 24242, 38))
        End Function

        Public Shared Function String1556() As String
            Return If(CachedStrings(1556), ev(1556, 24280, 14))
        End Function

        Public Shared Function String1557() As String
            ' 24294 + 41 = 24335, then 24335 + 11 = 24346, the start of String1559.
            Return If(CachedStrings(1557), ev(1557, 24294, 41))
        End Function

        Public Shared Function String1558() As String
            Return If(CachedStrings(1558), ev(1558, 24335, 11))
        End Function

        Public Shared Function String1559() As String
            ' 24346 + 36 = 24382 starts String1560, and 24382 + 9 = 24391 starts String1561.
            Return If(CachedStrings(1559), ev(1559, 24346, 36))
        End Function

        Public Shared Function String1560() As String
            Return If(CachedStrings(1560), ev(1560, 24382, 9))
        End Function

        Public Shared Function String1561() As String
            ' 24391 + 22 = 24413, then 24413 + 10 = 24423, the start of String1563.
            Return If(CachedStrings(1561), ev(1561, 24391, 22))
        End Function

        Public Shared Function String1562() As String
            Return If(CachedStrings(1562), ev(1562, 24413, 10))
        End Function

        Public Shared Function String1563() As String
            ' 24423 + 17 = 24440 starts String1564, and 24440 + 14 = 24454 starts String1565.
            Return If(CachedStrings(1563), ev(1563, 24423, 17))
        End Function

        Public Shared Function String1564() As String
            Return If(CachedStrings(1564), ev(1564, 24440, 14))
        End Function

        Public Shared Function String1565() As String
            ' 24454 + 29 = 24483, then 24483 + 10 = 24493, the start of String1567.
            Return If(CachedStrings(1565), ev(1565, 24454, 29))
        End Function

        Public Shared Function String1566() As String
            Return If(CachedStrings(1566), ev(1566, 24483, 10))
        End Function

        Public Shared Function String1567() As String
            ' 24493 + 36 = 24529 starts String1568, and 24529 + 9 = 24538 starts String1569.
            Return If(CachedStrings(1567), ev(1567, 24493, 36))
        End Function

        Public Shared Function String1568() As String
            Return If(CachedStrings(1568), ev(1568, 24529, 9))
        End Function

        Public Shared Function String1569() As String
            ' 24538 + 33 = 24571, then 24571 + 10 = 24581, the start of String1571.
            Return If(CachedStrings(1569), ev(1569, 24538, 33))
        End Function

        Public Shared Function String1570() As String
            Return If(CachedStrings(1570), ev(1570, 24571, 10))
        End Function

        Public Shared Function String1571() As String
            ' 24581 + 30 = 24611 starts String1572, and 24611 + 10 = 24621 starts String1573.
            Return If(CachedStrings(1571), ev(1571, 24581, 30))
        End Function

        Public Shared Function String1572() As String
            Return If(CachedStrings(1572), ev(1572, 24611, 10))
        End Function

        Public Shared Function String1573() As String
            Return If(CachedStrings(1573), ev(1573, 24621, 25))
        End Function

        Public Shared Function String1574() As String
            Return If(CachedStrings(1574), ev(1574, 24646, 8))
        End Function

        Public Shared Function String1575() As String
            ' 24654 + 39 = 24693 starts String1576, and 24693 + 11 = 24704 starts String1577.
            Return If(CachedStrings(1575), ev(1575, 24654, 39))
        End Function

        Public Shared Function String1576() As String
            Return If(CachedStrings(1576), ev(1576, 24693, 11))
        End Function

        Public Shared Function String1577() As String
            ' String1577 to String1580 keep the chain with steps of 37, 11, 39 and 11: from 24704
            ' through 24741, 24752 and 24791 to 24802.
            Return If(CachedStrings(1577), ev(1577, 24704, 37))
        End Function

        Public Shared Function String1578() As String
            Return If(CachedStrings(1578), ev(1578, 24741, 11))
        End Function

        Public Shared Function String1579() As String
            ' StringTable is Partial, so other declarations of it may add members. None of them
            ' may declare a second CachedStrings or another member with one of these accessor
            ' names.
            Return If(CachedStrings(1579), ev(1579, 24752, 39))
        End Function

        Public Shared Function String1580() As String
            Return If(CachedStrings(1580), ev(1580, 24791, 11))
        End Function

        Public Shared Function String1581() As String
            ' 24802 + 36 = 24838 starts String1582, and 24838 + 8 = 24846 starts String1583.
            Return If(CachedStrings(1581), ev(1581, 24802, 36))
        End Function

        Public Shared Function String1582() As String
            Return If(CachedStrings(1582), ev(1582, 24838, 8))
        End Function

        Public Shared Function String1583() As String
            ' 24846 + 39 = 24885, then 24885 + 9 = 24894, the start of String1585.
            Return If(CachedStrings(1583), ev(1583, 24846, 39))
        End Function

        Public Shared Function String1584() As String
            Return If(CachedStrings(1584), ev(1584, 24885, 9))
        End Function

        Public Shared Function String1585() As String
            ' 24894 + 45 = 24939 starts String1586, and 24939 + 7 = 24946 starts String1587.
            Return If(CachedStrings(1585), ev(1585, 24894, 45))
        End Function

        Public Shared Function String1586() As String
            Return If(CachedStrings(1586), ev(1586, 24939, 7))
        End Function

        Public Shared Function String1587() As String
            ' 24946 + 38 = 24984, then 24984 + 9 = 24993, the start of String1589.
            Return If(CachedStrings(1587), ev(1587, 24946, 38))
        End Function

        Public Shared Function String1588() As String
            Return If(CachedStrings(1588), ev(1588, 24984, 9))
        End Function

        Public Shared Function String1589() As String
            ' 24993 + 40 = 25033 starts String1590, and 25033 + 7 = 25040 starts String1591.
            Return If(CachedStrings(1589), ev(1589, 24993, 40))
        End Function

        Public Shared Function String1590() As String
            Return If(CachedStrings(1590), ev(1590, 25033, 7))
        End Function

        Public Shared Function String1591() As String
            ' 25040 + 34 = 25074, then 25074 + 8 = 25082, the start of String1593.
            Return If(CachedStrings(1591), ev(1591, 25040, 34))
        End Function

        Public Shared Function String1592() As String
            Return If(CachedStrings(1592), ev(1592, 25074, 8))
        End Function

        Public Shared Function String1593() As String
            ' 25082 + 36 = 25118 starts String1594, and 25118 + 12 = 25130 starts String1595.
            Return If(CachedStrings(1593), ev(1593, 25082, 36))
        End Function

        Public Shared Function String1594() As String
            Return If(CachedStrings(1594), ev(1594, 25118, 12))
        End Function

        Public Shared Function String1595() As String
            ' 25130 + 37 = 25167, then 25167 + 12 = 25179, the start of String1597.
            Return If(CachedStrings(1595), ev(1595, 25130, 37))
        End Function

        Public Shared Function String1596() As String
            Return If(CachedStrings(1596), ev(1596, 25167, 12))
        End Function

        Public Shared Function String1597() As String
            ' 25179 + 43 = 25222 starts String1598, and 25222 + 9 = 25231 starts String1599.
            Return If(CachedStrings(1597), ev(1597, 25179, 43))
        End Function

        Public Shared Function String1598() As String
            Return If(CachedStrings(1598), ev(1598, 25222, 9))
        End Function

        Public Shared Function String1599() As String
            ' 25231 + 32 = 25263, then 25263 + 10 = 25273, the start of String1601.
            Return If(CachedStrings(1599), ev(1599, 25231, 32))
        End Function

        Public Shared Function String1600() As String
            Return If(CachedStrings(1600), ev(1600, 25263, 10))
        End Function

        Public Shared Function String1601() As String
            ' 25273 + 8 = 25281 starts String1602, and 25281 + 19 = 25300 starts String1603.
            Return If(CachedStrings(1601), ev(1601, 25273, 8))
        End Function

        Public Shared Function String1602() As String
            Return If(CachedStrings(1602), ev(1602, 25281, 19))
        End Function

        Public Shared Function String1603() As String
            ' 25300 + 10 = 25310, then 25310 + 28 = 25338, the start of String1605.
            Return If(CachedStrings(1603), ev(1603, 25300, 10))
        End Function

        Public Shared Function String1604() As String
            Return If(CachedStrings(1604), ev(1604, 25310, 28))
        End Function

        Public Shared Function String1605() As String
            ' 25338 + 9 = 25347 starts String1606, and 25347 + 30 = 25377 starts String1607.
            Return If(CachedStrings(1605), ev(1605, 25338, 9))
        End Function

        Public Shared Function String1606() As String
            Return If(CachedStrings(1606), ev(1606, 25347, 30))
        End Function

        Public Shared Function String1607() As String
            ' 25377 + 13 = 25390, then 25390 + 51 = 25441, the start of String1609.
            Return If(CachedStrings(1607), ev(1607, 25377, 13))
        End Function

        Public Shared Function String1608() As String
            Return If(CachedStrings(1608), ev(1608, 25390, 51))
        End Function

        Public Shared Function String1609() As String
            ' 25441 + 11 = 25452 starts String1610, and 25452 + 44 = 25496 starts String1611.
            Return If(CachedStrings(1609), ev(1609, 25441, 11))
        End Function

        Public Shared Function String1610() As String
            Return If(CachedStrings(1610), ev(1610, 25452, 44))
        End Function

        Public Shared Function String1611() As String
            ' 25496 + 8 = 25504, then 25504 + 32 = 25536, the start of String1613.
            Return If(CachedStrings(1611), ev(1611, 25496, 8))
        End Function

        Public Shared Function String1612() As String
            Return If(CachedStrings(1612), ev(1612, 25504, 32))
        End Function

        Public Shared Function String1613() As String
            ' 25536 + 11 = 25547 starts String1614, and 25547 + 43 = 25590 starts String1615.
            Return If(CachedStrings(1613), ev(1613, 25536, 11))
        End Function

        Public Shared Function String1614() As String
            Return If(CachedStrings(1614), ev(1614, 25547, 43))
        End Function

        Public Shared Function String1615() As String
            ' 25590 + 10 = 25600, then 25600 + 37 = 25637, the start of String1617.
            Return If(CachedStrings(1615), ev(1615, 25590, 10))
        End Function

        Public Shared Function String1616() As String
            Return If(CachedStrings(1616), ev(1616, 25600, 37))
        End Function

        Public Shared Function String1617() As String
            ' With every slot from 1332 to 1651 still Nothing, calling each accessor once calls ev
            ' 320 times, once for each accessor and each time with that accessor's own first
            ' argument.
            Return If(CachedStrings(1617), ev(1617, 25637, 9))
        End Function

        Public Shared Function String1618() As String
            Return If(CachedStrings(1618), ev(1618, 25646, 41))
        End Function

        Public Shared Function String1619() As String
            ' 25687 + 7 = 25694, then 25694 + 42 = 25736, the start of String1621.
            Return If(CachedStrings(1619), ev(1619, 25687, 7))
        End Function

        Public Shared Function String1620() As String
            Return If(CachedStrings(1620), ev(1620, 25694, 42))
        End Function

        Public Shared Function String1621() As String
            ' 25736 + 11 = 25747 starts String1622, and 25747 + 38 = 25785 starts String1623.
            Return If(CachedStrings(1621), ev(1621, 25736, 11))
        End Function

        Public Shared Function String1622() As String
            Return If(CachedStrings(1622), ev(1622, 25747, 38))
        End Function

        Public Shared Function String1623() As String
            ' 25785 + 10 = 25795, then 25795 + 54 = 25849, the start of String1625.
            Return If(CachedStrings(1623), ev(1623, 25785, 10))
        End Function

        Public Shared Function String1624() As String
            Return If(CachedStrings(1624), ev(1624, 25795, 54))
        End Function

        Public Shared Function String1625() As String
            ' 25849 + 11 = 25860 starts String1626, and 25860 + 28 = 25888 starts String1627.
            Return If(CachedStrings(1625), ev(1625, 25849, 11))
        End Function

        Public Shared Function String1626() As String
            Return If(CachedStrings(1626), ev(1626, 25860, 28))
        End Function

        Public Shared Function String1627() As String
            ' 25888 + 11 = 25899, then 25899 + 27 = 25926, the start of String1629.
            Return If(CachedStrings(1627), ev(1627, 25888, 11))
        End Function

        Public Shared Function String1628() As String
            Return If(CachedStrings(1628), ev(1628, 25899, 27))
        End Function

        Public Shared Function String1629() As String
            ' 25926 + 9 = 25935 starts String1630, and 25935 + 44 = 25979 starts String1631.
            Return If(CachedStrings(1629), ev(1629, 25926, 9))
        End Function

        Public Shared Function String1630() As String
            Return If(CachedStrings(1630), ev(1630, 25935, 44))
        End Function

        Public Shared Function String1631() As String
            ' 25979 + 6 = 25985, then 25985 + 42 = 26027, the start of String1633.
            Return If(CachedStrings(1631), ev(1631, 25979, 6))
        End Function

        Public Shared Function String1632() As String
            Return If(CachedStrings(1632), ev(1632, 25985, 42))
        End Function

        Public Shared Function String1633() As String
            Return If(CachedStrings(1633), ev(1633, 26027, 7))
        End Function

        Public Shared Function String1634() As String
            ' String1633 and String1634 pass 7 and 6, giving 26027 + 7 = 26034 and 26034 + 6 =
            ' 26040, the start of String1635.
            Return If(CachedStrings(1634), ev(1634, 26034, 6))
        End Function

        Public Shared Function String1635() As String
            ' 26040 + 35 = 26075 starts String1636, and 26075 + 9 = 26084 starts String1637.
            Return If(CachedStrings(1635), ev(1635, 26040, 35))
        End Function

        Public Shared Function String1636() As String
            Return If(CachedStrings(1636), ev(1636, 26075, 9))
        End Function

        Public Shared Function String1637() As String
            ' 26084 + 30 = 26114, then 26114 + 9 = 26123, the start of String1639.
            Return If(CachedStrings(1637), ev(1637, 26084, 30))
        End Function

        Public Shared Function String1638() As String
            Return If(CachedStrings(1638), ev(1638, 26114, 9))
        End Function

        Public Shared Function String1639() As String
            ' 26123 + 28 = 26151 starts String1640, and 26151 + 9 = 26160 starts String1641.
            Return If(CachedStrings(1639), ev(1639, 26123, 28))
        End Function

        Public Shared Function String1640() As String
            Return If(CachedStrings(1640), ev(1640, 26151, 9))
        End Function

        Public Shared Function String1641() As String
            ' 26160 + 49 = 26209, then 26209 + 7 = 26216, the start of String1643.
            Return If(CachedStrings(1641), ev(1641, 26160, 49))
        End Function

        Public Shared Function String1642() As String
            Return If(CachedStrings(1642), ev(1642, 26209, 7))
        End Function

        Public Shared Function String1643() As String
            ' 26216 + 46 = 26262 starts String1644, and 26262 + 9 = 26271 starts String1645.
            Return If(CachedStrings(1643), ev(1643, 26216, 46))
        End Function

        Public Shared Function String1644() As String
            Return If(CachedStrings(1644), ev(1644, 26262, 9))
        End Function

        Public Shared Function String1645() As String
            ' String1645 and String1647 both pass 42, with 8 between them: 26271 + 42 = 26313,
            ' 26313 + 8 = 26321 and 26321 + 42 = 26363.
            Return If(CachedStrings(1645), ev(1645, 26271, 42))
        End Function

        Public Shared Function String1646() As String
            Return If(CachedStrings(1646), ev(1646, 26313, 8))
        End Function

        Public Shared Function String1647() As String
            Return If(CachedStrings(1647), ev(1647, 26321, 42))
        End Function

        Public Shared Function String1648() As String
            ' 26363 + 7 = 26370 starts String1649, and 26370 + 57 = 26427 starts String1650.
            Return If(CachedStrings(1648), ev(1648, 26363, 7))
        End Function

        Public Shared Function String1649() As String
            Return If(CachedStrings(1649), ev(1649, 26370, 57))
        End Function

        Public Shared Function String1650() As String
            ' 26427 + 12 = 26439 is the second argument of String1651, the last link before the
            ' chain closes at 26449.
            Return If(CachedStrings(1650), ev(1650, 26427, 12))
        End Function

        ''' <summary>
        ''' Last accessor in this file, and the array's minimum upper bound of 1651 comes from it.
        ''' </summary>
        Public Shared Function String1651() As String
            ' The chain ends at 26439 + 10 = 26449. From the first second argument, 19904, the
            ' third arguments of the 320 accessors sum to 26449 − 19904 = 6545. An accessor added
            ' after this one would continue the chain at 26449.
            Return If(CachedStrings(1651), ev(1651, 26439, 10))
        End Function

    End Class
End Namespace
