/*
 * Provides 381 parameterless static accessors, one for each integer from 395 to 775, with that
 * integer also in the method's name. Each accessor reads its integer's slot in ayz and returns it
 * when the slot is non-null. Only a null slot leads to a call of aza, which gets the same integer
 * first and two fixed constants after it. Across the accessors those constants form one unbroken
 * chain: each call's second argument equals the previous call's second argument plus its third,
 * rising from 6427 to 15153 and ending at 15164 once the last third argument, 11, is added. None
 * of these methods writes to ayz.
 */
using System.Runtime.InteropServices;

namespace b
{
    [StructLayout(LayoutKind.Auto, CharSet = CharSet.Auto)]
    internal partial class dd
    {
        /// <summary>
        /// Reads slot 395 of ayz and hands it back untouched when it is not null; only a null slot
        /// makes it call aza with 395, 6427 and 8, and aza's result is then returned.
        /// </summary>
        public static string GetString395()
        {
            // The ?? operator evaluates ayz[395] once and skips the right side entirely for a
            // non-null value, so aza runs only for a null slot, and nothing in this method stores
            // aza's result back into ayz.
            return dd.ayz[395] ?? dd.aza(395, 6427, 8);
        }

        /// <summary>
        /// Like every accessor below, it uses its own number, 396, both as the ayz subscript and as
        /// aza's first argument; changing one of them without the other would make the slot read
        /// and the slot passed to aza disagree.
        /// </summary>
        public static string GetString396()
        {
            // Second argument 6435 is GetString395's 6427 plus its 8, so this call continues the
            // chain with no gap and no overlap.
            return dd.ayz[396] ?? dd.aza(396, 6435, 7);
        }

        /// <summary>
        /// Third argument 56 is large beside its neighbours; 6442 plus 56 gives 6498, exactly the
        /// second argument GetString398 passes.
        /// </summary>
        public static string GetString397()
        {
            // No try or catch surrounds either the slot read or the aza call, so any exception
            // from either one reaches the caller of GetString397 as it was thrown.
            return dd.ayz[397] ?? dd.aza(397, 6442, 56);
        }

        /// <summary>
        /// GetString398 through GetString403 all pass 8 as the third argument, so their second
        /// arguments climb by 8 each: 6498, 6506, 6514, 6522, 6530, 6538.
        /// </summary>
        public static string GetString398()
        {
            return dd.ayz[398] ?? dd.aza(398, 6498, 8);
        }

        public static string GetString399()
        {
            return dd.ayz[399] ?? dd.aza(399, 6506, 8);
        }

        public static string GetString400()
        {
            return dd.ayz[400] ?? dd.aza(400, 6514, 8);
        }

        public static string GetString401()
        {
            return dd.ayz[401] ?? dd.aza(401, 6522, 8);
        }

        public static string GetString402()
        {
            return dd.ayz[402] ?? dd.aza(402, 6530, 8);
        }

        public static string GetString403()
        {
            return dd.ayz[403] ?? dd.aza(403, 6538, 8);
        }

        public static string GetString404()
        {
            // Third argument falls to 6, so the chain moves from 6546 to 6552, the value
            // GetString405 passes.
            return dd.ayz[404] ?? dd.aza(404, 6546, 6);
        }

        public static string GetString405()
        {
            // 6552 plus 19 gives 6571 for GetString406.
            return dd.ayz[405] ?? dd.aza(405, 6552, 19);
        }

        public static string GetString406()
        {
            return dd.ayz[406] ?? dd.aza(406, 6571, 8);
        }

        public static string GetString407()
        {
            // 6579 plus 29 gives 6608, which GetString408 passes next.
            return dd.ayz[407] ?? dd.aza(407, 6579, 29);
        }

        public static string GetString408()
        {
            return dd.ayz[408] ?? dd.aza(408, 6608, 8);
        }

        public static string GetString409()
        {
            // GetString409 and GetString410 each pass 7, taking the chain from 6616 through 6623
            // to 6630.
            return dd.ayz[409] ?? dd.aza(409, 6616, 7);
        }

        public static string GetString410()
        {
            return dd.ayz[410] ?? dd.aza(410, 6623, 7);
        }

        public static string GetString411()
        {
            // Third argument 101 is the first above 100 in this file; 6630 plus 101 gives 6731 for
            // GetString412.
            return dd.ayz[411] ?? dd.aza(411, 6630, 101);
        }

        public static string GetString412()
        {
            // A third argument of 2 advances the chain only from 6731 to 6733.
            return dd.ayz[412] ?? dd.aza(412, 6731, 2);
        }

        /// <summary>
        /// GetString413 through GetString417 each pass 6, so their second arguments step 6733,
        /// 6739, 6745, 6751, 6757, and GetString418 picks up at 6763.
        /// </summary>
        public static string GetString413()
        {
            return dd.ayz[413] ?? dd.aza(413, 6733, 6);
        }

        public static string GetString414()
        {
            return dd.ayz[414] ?? dd.aza(414, 6739, 6);
        }

        public static string GetString415()
        {
            return dd.ayz[415] ?? dd.aza(415, 6745, 6);
        }

        public static string GetString416()
        {
            return dd.ayz[416] ?? dd.aza(416, 6751, 6);
        }

        public static string GetString417()
        {
            return dd.ayz[417] ?? dd.aza(417, 6757, 6);
        }

        public static string GetString418()
        {
            // 6763 plus 12 gives 6775; adding GetString419's 15 then gives 6790.
            return dd.ayz[418] ?? dd.aza(418, 6763, 12);
        }

        public static string GetString419()
        {
            return dd.ayz[419] ?? dd.aza(419, 6775, 15);
        }

        public static string GetString420()
        {
            return dd.ayz[420] ?? dd.aza(420, 6790, 6);
        }

        public static string GetString421()
        {
            return dd.ayz[421] ?? dd.aza(421, 6796, 6);
        }

        public static string GetString422()
        {
            // Third argument 3 moves the chain from 6802 to 6805.
            return dd.ayz[422] ?? dd.aza(422, 6802, 3);
        }

        public static string GetString423()
        {
            return dd.ayz[423] ?? dd.aza(423, 6805, 9);
        }

        public static string GetString424()
        {
            return dd.ayz[424] ?? dd.aza(424, 6814, 6);
        }

        public static string GetString425()
        {
            // 6820 plus 17 gives 6837, which GetString426 passes as its second argument.
            return dd.ayz[425] ?? dd.aza(425, 6820, 17);
        }

        public static string GetString426()
        {
            return dd.ayz[426] ?? dd.aza(426, 6837, 8);
        }

        public static string GetString427()
        {
            return dd.ayz[427] ?? dd.aza(427, 6845, 6);
        }

        public static string GetString428()
        {
            // 6851 plus 22 gives 6873 for GetString429.
            return dd.ayz[428] ?? dd.aza(428, 6851, 22);
        }

        public static string GetString429()
        {
            return dd.ayz[429] ?? dd.aza(429, 6873, 6);
        }

        public static string GetString430()
        {
            return dd.ayz[430] ?? dd.aza(430, 6879, 9);
        }

        public static string GetString431()
        {
            // 6888 plus 10 gives 6898, and GetString432's 22 then brings it to 6920.
            return dd.ayz[431] ?? dd.aza(431, 6888, 10);
        }

        public static string GetString432()
        {
            return dd.ayz[432] ?? dd.aza(432, 6898, 22);
        }

        public static string GetString433()
        {
            return dd.ayz[433] ?? dd.aza(433, 6920, 8);
        }

        public static string GetString434()
        {
            // Third argument 229 is one of the larger ones; 6928 plus 229 gives 7157, the second
            // argument of GetString435.
            return dd.ayz[434] ?? dd.aza(434, 6928, 229);
        }

        public static string GetString435()
        {
            return dd.ayz[435] ?? dd.aza(435, 7157, 7);
        }

        public static string GetString436()
        {
            return dd.ayz[436] ?? dd.aza(436, 7164, 7);
        }

        public static string GetString437()
        {
            // 7171 plus 17 gives 7188; GetString438's 16 then gives 7204.
            return dd.ayz[437] ?? dd.aza(437, 7171, 17);
        }

        public static string GetString438()
        {
            return dd.ayz[438] ?? dd.aza(438, 7188, 16);
        }

        public static string GetString439()
        {
            // 7204 plus 38 gives 7242, the second argument GetString440 passes.
            return dd.ayz[439] ?? dd.aza(439, 7204, 38);
        }

        public static string GetString440()
        {
            // Third argument 1, the smallest used anywhere here; the chain still advances, from
            // 7242 to 7243.
            return dd.ayz[440] ?? dd.aza(440, 7242, 1);
        }

        public static string GetString441()
        {
            // 7243 plus 62 gives 7305, and GetString442's 161 then carries it to 7466.
            return dd.ayz[441] ?? dd.aza(441, 7243, 62);
        }

        public static string GetString442()
        {
            return dd.ayz[442] ?? dd.aza(442, 7305, 161);
        }

        public static string GetString443()
        {
            return dd.ayz[443] ?? dd.aza(443, 7466, 16);
        }

        public static string GetString444()
        {
            return dd.ayz[444] ?? dd.aza(444, 7482, 17);
        }

        /// <summary>
        /// GetString445, GetString446 and GetString447 each pass 2, stepping 7499, 7501, 7503 and
        /// leaving 7505 for GetString448.
        /// </summary>
        public static string GetString445()
        {
            return dd.ayz[445] ?? dd.aza(445, 7499, 2);
        }

        public static string GetString446()
        {
            return dd.ayz[446] ?? dd.aza(446, 7501, 2);
        }

        public static string GetString447()
        {
            return dd.ayz[447] ?? dd.aza(447, 7503, 2);
        }

        /// <summary>
        /// GetString448 through GetString451 each pass 6, stepping 7505, 7511, 7517, 7523 and
        /// leaving 7529 for GetString452.
        /// </summary>
        public static string GetString448()
        {
            return dd.ayz[448] ?? dd.aza(448, 7505, 6);
        }

        public static string GetString449()
        {
            return dd.ayz[449] ?? dd.aza(449, 7511, 6);
        }

        public static string GetString450()
        {
            return dd.ayz[450] ?? dd.aza(450, 7517, 6);
        }

        public static string GetString451()
        {
            return dd.ayz[451] ?? dd.aza(451, 7523, 6);
        }

        public static string GetString452()
        {
            return dd.ayz[452] ?? dd.aza(452, 7529, 10);
        }

        public static string GetString453()
        {
            // 7539 plus 29 gives 7568; GetString454's 43 then gives 7611.
            return dd.ayz[453] ?? dd.aza(453, 7539, 29);
        }

        public static string GetString454()
        {
            return dd.ayz[454] ?? dd.aza(454, 7568, 43);
        }

        public static string GetString455()
        {
            // 7611 plus 59 gives 7670 for GetString456.
            return dd.ayz[455] ?? dd.aza(455, 7611, 59);
        }

        public static string GetString456()
        {
            return dd.ayz[456] ?? dd.aza(456, 7670, 4);
        }

        public static string GetString457()
        {
            return dd.ayz[457] ?? dd.aza(457, 7674, 6);
        }

        public static string GetString458()
        {
            // Third argument 312 pushes the chain from 7680 to 7992, and GetString459's 373 then
            // takes it to 8365.
            return dd.ayz[458] ?? dd.aza(458, 7680, 312);
        }

        public static string GetString459()
        {
            return dd.ayz[459] ?? dd.aza(459, 7992, 373);
        }

        public static string GetString460()
        {
            return dd.ayz[460] ?? dd.aza(460, 8365, 27);
        }

        public static string GetString461()
        {
            // 8392 plus 11 gives 8403; GetString462's 32 then gives 8435.
            return dd.ayz[461] ?? dd.aza(461, 8392, 11);
        }

        public static string GetString462()
        {
            return dd.ayz[462] ?? dd.aza(462, 8403, 32);
        }

        public static string GetString463()
        {
            return dd.ayz[463] ?? dd.aza(463, 8435, 19);
        }

        public static string GetString464()
        {
            return dd.ayz[464] ?? dd.aza(464, 8454, 6);
        }

        public static string GetString465()
        {
            // 8460 plus 2 gives 8462, and GetString466's 74 then reaches 8536.
            return dd.ayz[465] ?? dd.aza(465, 8460, 2);
        }

        public static string GetString466()
        {
            return dd.ayz[466] ?? dd.aza(466, 8462, 74);
        }

        public static string GetString467()
        {
            // 8536 plus 82 gives 8618, which GetString468 passes before adding its own 50 to reach
            // 8668.
            return dd.ayz[467] ?? dd.aza(467, 8536, 82);
        }

        public static string GetString468()
        {
            return dd.ayz[468] ?? dd.aza(468, 8618, 50);
        }

        public static string GetString469()
        {
            return dd.ayz[469] ?? dd.aza(469, 8668, 31);
        }

        public static string GetString470()
        {
            return dd.ayz[470] ?? dd.aza(470, 8699, 28);
        }

        public static string GetString471()
        {
            // 8727 plus 51 gives 8778; GetString472's 57 then gives 8835.
            return dd.ayz[471] ?? dd.aza(471, 8727, 51);
        }

        public static string GetString472()
        {
            return dd.ayz[472] ?? dd.aza(472, 8778, 57);
        }

        public static string GetString473()
        {
            return dd.ayz[473] ?? dd.aza(473, 8835, 17);
        }

        public static string GetString474()
        {
            return dd.ayz[474] ?? dd.aza(474, 8852, 16);
        }

        public static string GetString475()
        {
            return dd.ayz[475] ?? dd.aza(475, 8868, 14);
        }

        public static string GetString476()
        {
            // GetString476 and GetString477 each pass 17, taking the chain from 8882 through 8899
            // to 8916.
            return dd.ayz[476] ?? dd.aza(476, 8882, 17);
        }

        public static string GetString477()
        {
            return dd.ayz[477] ?? dd.aza(477, 8899, 17);
        }

        public static string GetString478()
        {
            // 8916 plus 166 gives 9082, the second argument of GetString479.
            return dd.ayz[478] ?? dd.aza(478, 8916, 166);
        }

        public static string GetString479()
        {
            // Third argument 446 is the largest in this file; 9082 plus 446 gives 9528 for
            // GetString480.
            return dd.ayz[479] ?? dd.aza(479, 9082, 446);
        }

        public static string GetString480()
        {
            return dd.ayz[480] ?? dd.aza(480, 9528, 20);
        }

        public static string GetString481()
        {
            return dd.ayz[481] ?? dd.aza(481, 9548, 10);
        }

        public static string GetString482()
        {
            return dd.ayz[482] ?? dd.aza(482, 9558, 5);
        }

        public static string GetString483()
        {
            // 9563 plus 46 gives 9609, and GetString484's 4 then gives 9613.
            return dd.ayz[483] ?? dd.aza(483, 9563, 46);
        }

        public static string GetString484()
        {
            return dd.ayz[484] ?? dd.aza(484, 9609, 4);
        }

        public static string GetString485()
        {
            return dd.ayz[485] ?? dd.aza(485, 9613, 11);
        }

        public static string GetString486()
        {
            // GetString486 and GetString487 each pass 7: 9624, then 9631, then 9638.
            return dd.ayz[486] ?? dd.aza(486, 9624, 7);
        }

        public static string GetString487()
        {
            return dd.ayz[487] ?? dd.aza(487, 9631, 7);
        }

        public static string GetString488()
        {
            // 9638 plus 35 gives 9673 for GetString489.
            return dd.ayz[488] ?? dd.aza(488, 9638, 35);
        }

        public static string GetString489()
        {
            return dd.ayz[489] ?? dd.aza(489, 9673, 6);
        }

        public static string GetString490()
        {
            return dd.ayz[490] ?? dd.aza(490, 9679, 7);
        }

        public static string GetString491()
        {
            // 9686 plus 63 gives 9749; GetString492's 52 then gives 9801.
            return dd.ayz[491] ?? dd.aza(491, 9686, 63);
        }

        public static string GetString492()
        {
            return dd.ayz[492] ?? dd.aza(492, 9749, 52);
        }

        public static string GetString493()
        {
            return dd.ayz[493] ?? dd.aza(493, 9801, 44);
        }

        public static string GetString494()
        {
            return dd.ayz[494] ?? dd.aza(494, 9845, 7);
        }

        public static string GetString495()
        {
            // 9852 plus 172 gives 10024, and GetString496's 55 then gives 10079.
            return dd.ayz[495] ?? dd.aza(495, 9852, 172);
        }

        public static string GetString496()
        {
            return dd.ayz[496] ?? dd.aza(496, 10024, 55);
        }

        public static string GetString497()
        {
            return dd.ayz[497] ?? dd.aza(497, 10079, 7);
        }

        public static string GetString498()
        {
            return dd.ayz[498] ?? dd.aza(498, 10086, 8);
        }

        public static string GetString499()
        {
            // 10094 plus 191 gives 10285, and GetString500's 61 then lands on 10346.
            return dd.ayz[499] ?? dd.aza(499, 10094, 191);
        }

        public static string GetString500()
        {
            return dd.ayz[500] ?? dd.aza(500, 10285, 61);
        }

        /// <summary>
        /// GetString501 through GetString509 each pass 6; nine steps of 6 add 54, taking the chain
        /// from 10346 to 10400, where GetString510 starts.
        /// </summary>
        public static string GetString501()
        {
            return dd.ayz[501] ?? dd.aza(501, 10346, 6);
        }

        public static string GetString502()
        {
            return dd.ayz[502] ?? dd.aza(502, 10352, 6);
        }

        public static string GetString503()
        {
            return dd.ayz[503] ?? dd.aza(503, 10358, 6);
        }

        public static string GetString504()
        {
            return dd.ayz[504] ?? dd.aza(504, 10364, 6);
        }

        public static string GetString505()
        {
            return dd.ayz[505] ?? dd.aza(505, 10370, 6);
        }

        public static string GetString506()
        {
            return dd.ayz[506] ?? dd.aza(506, 10376, 6);
        }

        public static string GetString507()
        {
            return dd.ayz[507] ?? dd.aza(507, 10382, 6);
        }

        public static string GetString508()
        {
            return dd.ayz[508] ?? dd.aza(508, 10388, 6);
        }

        public static string GetString509()
        {
            return dd.ayz[509] ?? dd.aza(509, 10394, 6);
        }

        public static string GetString510()
        {
            return dd.ayz[510] ?? dd.aza(510, 10400, 10);
        }

        public static string GetString511()
        {
            // 10410 plus 40 gives 10450 for GetString512.
            return dd.ayz[511] ?? dd.aza(511, 10410, 40);
        }

        public static string GetString512()
        {
            return dd.ayz[512] ?? dd.aza(512, 10450, 4);
        }

        public static string GetString513()
        {
            return dd.ayz[513] ?? dd.aza(513, 10454, 6);
        }

        public static string GetString514()
        {
            return dd.ayz[514] ?? dd.aza(514, 10460, 17);
        }

        public static string GetString515()
        {
            // 10477 plus 62 gives 10539; GetString516's 31 then gives 10570.
            return dd.ayz[515] ?? dd.aza(515, 10477, 62);
        }

        public static string GetString516()
        {
            return dd.ayz[516] ?? dd.aza(516, 10539, 31);
        }

        public static string GetString517()
        {
            // 10570 plus 345 gives 10915, the second argument of GetString518.
            return dd.ayz[517] ?? dd.aza(517, 10570, 345);
        }

        public static string GetString518()
        {
            return dd.ayz[518] ?? dd.aza(518, 10915, 49);
        }

        public static string GetString519()
        {
            return dd.ayz[519] ?? dd.aza(519, 10964, 7);
        }

        public static string GetString520()
        {
            return dd.ayz[520] ?? dd.aza(520, 10971, 6);
        }

        public static string GetString521()
        {
            // GetString521 and GetString522 each pass 1, stepping 10977, 10978 and leaving 10979
            // for GetString523.
            return dd.ayz[521] ?? dd.aza(521, 10977, 1);
        }

        public static string GetString522()
        {
            return dd.ayz[522] ?? dd.aza(522, 10978, 1);
        }

        public static string GetString523()
        {
            return dd.ayz[523] ?? dd.aza(523, 10979, 6);
        }

        public static string GetString524()
        {
            return dd.ayz[524] ?? dd.aza(524, 10985, 6);
        }

        public static string GetString525()
        {
            return dd.ayz[525] ?? dd.aza(525, 10991, 8);
        }

        public static string GetString526()
        {
            return dd.ayz[526] ?? dd.aza(526, 10999, 6);
        }

        public static string GetString527()
        {
            return dd.ayz[527] ?? dd.aza(527, 11005, 5);
        }

        public static string GetString528()
        {
            return dd.ayz[528] ?? dd.aza(528, 11010, 10);
        }

        public static string GetString529()
        {
            // 11020 plus 9 gives 11029; GetString530's 7 then gives 11036.
            return dd.ayz[529] ?? dd.aza(529, 11020, 9);
        }

        public static string GetString530()
        {
            return dd.ayz[530] ?? dd.aza(530, 11029, 7);
        }

        public static string GetString531()
        {
            return dd.ayz[531] ?? dd.aza(531, 11036, 9);
        }

        public static string GetString532()
        {
            return dd.ayz[532] ?? dd.aza(532, 11045, 9);
        }

        public static string GetString533()
        {
            return dd.ayz[533] ?? dd.aza(533, 11054, 4);
        }

        public static string GetString534()
        {
            return dd.ayz[534] ?? dd.aza(534, 11058, 5);
        }

        public static string GetString535()
        {
            return dd.ayz[535] ?? dd.aza(535, 11063, 8);
        }

        public static string GetString536()
        {
            return dd.ayz[536] ?? dd.aza(536, 11071, 7);
        }

        public static string GetString537()
        {
            return dd.ayz[537] ?? dd.aza(537, 11078, 6);
        }

        public static string GetString538()
        {
            return dd.ayz[538] ?? dd.aza(538, 11084, 8);
        }

        public static string GetString539()
        {
            return dd.ayz[539] ?? dd.aza(539, 11092, 7);
        }

        public static string GetString540()
        {
            return dd.ayz[540] ?? dd.aza(540, 11099, 10);
        }

        public static string GetString541()
        {
            return dd.ayz[541] ?? dd.aza(541, 11109, 12);
        }

        public static string GetString542()
        {
            return dd.ayz[542] ?? dd.aza(542, 11121, 6);
        }

        public static string GetString543()
        {
            return dd.ayz[543] ?? dd.aza(543, 11127, 9);
        }

        public static string GetString544()
        {
            // 11136 plus 14 gives 11150, and GetString545's 5 then gives 11155.
            return dd.ayz[544] ?? dd.aza(544, 11136, 14);
        }

        public static string GetString545()
        {
            return dd.ayz[545] ?? dd.aza(545, 11150, 5);
        }

        /// <summary>
        /// GetString546 and GetString547 each pass 1, moving the chain from 11155 to 11156 and then
        /// to 11157.
        /// </summary>
        public static string GetString546()
        {
            return dd.ayz[546] ?? dd.aza(546, 11155, 1);
        }

        public static string GetString547()
        {
            return dd.ayz[547] ?? dd.aza(547, 11156, 1);
        }

        public static string GetString548()
        {
            return dd.ayz[548] ?? dd.aza(548, 11157, 9);
        }

        public static string GetString549()
        {
            // Another single-step call: 11166 plus 1 gives 11167 for GetString550.
            return dd.ayz[549] ?? dd.aza(549, 11166, 1);
        }

        public static string GetString550()
        {
            return dd.ayz[550] ?? dd.aza(550, 11167, 5);
        }

        public static string GetString551()
        {
            // 11172 plus 126 gives 11298, the second argument of GetString552.
            return dd.ayz[551] ?? dd.aza(551, 11172, 126);
        }

        public static string GetString552()
        {
            return dd.ayz[552] ?? dd.aza(552, 11298, 8);
        }

        public static string GetString553()
        {
            return dd.ayz[553] ?? dd.aza(553, 11306, 20);
        }

        public static string GetString554()
        {
            // 11326 plus 1 gives 11327; GetString555's 2 then gives 11329.
            return dd.ayz[554] ?? dd.aza(554, 11326, 1);
        }

        public static string GetString555()
        {
            return dd.ayz[555] ?? dd.aza(555, 11327, 2);
        }

        public static string GetString556()
        {
            return dd.ayz[556] ?? dd.aza(556, 11329, 7);
        }

        public static string GetString557()
        {
            return dd.ayz[557] ?? dd.aza(557, 11336, 4);
        }

        public static string GetString558()
        {
            // 11340 plus 293 gives 11633 for GetString559.
            return dd.ayz[558] ?? dd.aza(558, 11340, 293);
        }

        public static string GetString559()
        {
            return dd.ayz[559] ?? dd.aza(559, 11633, 19);
        }

        public static string GetString560()
        {
            return dd.ayz[560] ?? dd.aza(560, 11652, 10);
        }

        public static string GetString561()
        {
            // GetString560 and GetString561 each pass 10: 11652, 11662, then 11672.
            return dd.ayz[561] ?? dd.aza(561, 11662, 10);
        }

        public static string GetString562()
        {
            return dd.ayz[562] ?? dd.aza(562, 11672, 18);
        }

        public static string GetString563()
        {
            return dd.ayz[563] ?? dd.aza(563, 11690, 8);
        }

        public static string GetString564()
        {
            return dd.ayz[564] ?? dd.aza(564, 11698, 4);
        }

        public static string GetString565()
        {
            return dd.ayz[565] ?? dd.aza(565, 11702, 3);
        }

        public static string GetString566()
        {
            // 11705 plus 13 gives 11718; GetString567's 16 then gives 11734.
            return dd.ayz[566] ?? dd.aza(566, 11705, 13);
        }

        public static string GetString567()
        {
            return dd.ayz[567] ?? dd.aza(567, 11718, 16);
        }

        public static string GetString568()
        {
            return dd.ayz[568] ?? dd.aza(568, 11734, 8);
        }

        public static string GetString569()
        {
            return dd.ayz[569] ?? dd.aza(569, 11742, 4);
        }

        public static string GetString570()
        {
            return dd.ayz[570] ?? dd.aza(570, 11746, 3);
        }

        public static string GetString571()
        {
            return dd.ayz[571] ?? dd.aza(571, 11749, 13);
        }

        public static string GetString572()
        {
            return dd.ayz[572] ?? dd.aza(572, 11762, 4);
        }

        public static string GetString573()
        {
            // 11766 plus 19 gives 11785, the second argument of GetString574.
            return dd.ayz[573] ?? dd.aza(573, 11766, 19);
        }

        public static string GetString574()
        {
            return dd.ayz[574] ?? dd.aza(574, 11785, 7);
        }

        public static string GetString575()
        {
            return dd.ayz[575] ?? dd.aza(575, 11792, 18);
        }

        public static string GetString576()
        {
            return dd.ayz[576] ?? dd.aza(576, 11810, 9);
        }

        public static string GetString577()
        {
            return dd.ayz[577] ?? dd.aza(577, 11819, 6);
        }

        public static string GetString578()
        {
            return dd.ayz[578] ?? dd.aza(578, 11825, 5);
        }

        public static string GetString579()
        {
            return dd.ayz[579] ?? dd.aza(579, 11830, 12);
        }

        public static string GetString580()
        {
            return dd.ayz[580] ?? dd.aza(580, 11842, 3);
        }

        public static string GetString581()
        {
            return dd.ayz[581] ?? dd.aza(581, 11845, 7);
        }

        public static string GetString582()
        {
            return dd.ayz[582] ?? dd.aza(582, 11852, 4);
        }

        public static string GetString583()
        {
            return dd.ayz[583] ?? dd.aza(583, 11856, 5);
        }

        public static string GetString584()
        {
            return dd.ayz[584] ?? dd.aza(584, 11861, 19);
        }

        public static string GetString585()
        {
            // 11880 plus 12 gives 11892; GetString586's 13 then gives 11905.
            return dd.ayz[585] ?? dd.aza(585, 11880, 12);
        }

        public static string GetString586()
        {
            return dd.ayz[586] ?? dd.aza(586, 11892, 13);
        }

        public static string GetString587()
        {
            return dd.ayz[587] ?? dd.aza(587, 11905, 10);
        }

        public static string GetString588()
        {
            return dd.ayz[588] ?? dd.aza(588, 11915, 12);
        }

        public static string GetString589()
        {
            return dd.ayz[589] ?? dd.aza(589, 11927, 9);
        }

        public static string GetString590()
        {
            // 11936 plus 70 gives 12006 for GetString591.
            return dd.ayz[590] ?? dd.aza(590, 11936, 70);
        }

        public static string GetString591()
        {
            return dd.ayz[591] ?? dd.aza(591, 12006, 6);
        }

        public static string GetString592()
        {
            return dd.ayz[592] ?? dd.aza(592, 12012, 7);
        }

        public static string GetString593()
        {
            // 12019 plus 49 gives 12068, which GetString594 passes.
            return dd.ayz[593] ?? dd.aza(593, 12019, 49);
        }

        public static string GetString594()
        {
            return dd.ayz[594] ?? dd.aza(594, 12068, 6);
        }

        public static string GetString595()
        {
            return dd.ayz[595] ?? dd.aza(595, 12074, 8);
        }

        public static string GetString596()
        {
            return dd.ayz[596] ?? dd.aza(596, 12082, 6);
        }

        public static string GetString597()
        {
            return dd.ayz[597] ?? dd.aza(597, 12088, 7);
        }

        public static string GetString598()
        {
            return dd.ayz[598] ?? dd.aza(598, 12095, 8);
        }

        public static string GetString599()
        {
            // 12103 plus 110 gives 12213; GetString600's 15 then gives 12228.
            return dd.ayz[599] ?? dd.aza(599, 12103, 110);
        }

        public static string GetString600()
        {
            return dd.ayz[600] ?? dd.aza(600, 12213, 15);
        }

        public static string GetString601()
        {
            return dd.ayz[601] ?? dd.aza(601, 12228, 10);
        }

        public static string GetString602()
        {
            return dd.ayz[602] ?? dd.aza(602, 12238, 8);
        }

        public static string GetString603()
        {
            return dd.ayz[603] ?? dd.aza(603, 12246, 8);
        }

        /// <summary>
        /// GetString604, GetString605 and GetString606 pass 89, 140 and 196, carrying the chain
        /// 12254, 12343, 12483 and on to 12679.
        /// </summary>
        public static string GetString604()
        {
            return dd.ayz[604] ?? dd.aza(604, 12254, 89);
        }

        public static string GetString605()
        {
            return dd.ayz[605] ?? dd.aza(605, 12343, 140);
        }

        public static string GetString606()
        {
            return dd.ayz[606] ?? dd.aza(606, 12483, 196);
        }

        public static string GetString607()
        {
            return dd.ayz[607] ?? dd.aza(607, 12679, 44);
        }

        public static string GetString608()
        {
            return dd.ayz[608] ?? dd.aza(608, 12723, 5);
        }

        public static string GetString609()
        {
            // 12728 plus 29 gives 12757 for GetString610.
            return dd.ayz[609] ?? dd.aza(609, 12728, 29);
        }

        public static string GetString610()
        {
            return dd.ayz[610] ?? dd.aza(610, 12757, 8);
        }

        public static string GetString611()
        {
            return dd.ayz[611] ?? dd.aza(611, 12765, 5);
        }

        public static string GetString612()
        {
            // 12770 plus 39 gives 12809, which GetString613 passes.
            return dd.ayz[612] ?? dd.aza(612, 12770, 39);
        }

        public static string GetString613()
        {
            return dd.ayz[613] ?? dd.aza(613, 12809, 6);
        }

        public static string GetString614()
        {
            return dd.ayz[614] ?? dd.aza(614, 12815, 5);
        }

        public static string GetString615()
        {
            return dd.ayz[615] ?? dd.aza(615, 12820, 6);
        }

        public static string GetString616()
        {
            return dd.ayz[616] ?? dd.aza(616, 12826, 4);
        }

        public static string GetString617()
        {
            return dd.ayz[617] ?? dd.aza(617, 12830, 4);
        }

        public static string GetString618()
        {
            return dd.ayz[618] ?? dd.aza(618, 12834, 8);
        }

        public static string GetString619()
        {
            // 12842 plus 41 gives 12883; GetString620's 50 then gives 12933.
            return dd.ayz[619] ?? dd.aza(619, 12842, 41);
        }

        public static string GetString620()
        {
            return dd.ayz[620] ?? dd.aza(620, 12883, 50);
        }

        public static string GetString621()
        {
            return dd.ayz[621] ?? dd.aza(621, 12933, 10);
        }

        public static string GetString622()
        {
            return dd.ayz[622] ?? dd.aza(622, 12943, 5);
        }

        public static string GetString623()
        {
            return dd.ayz[623] ?? dd.aza(623, 12948, 4);
        }

        public static string GetString624()
        {
            return dd.ayz[624] ?? dd.aza(624, 12952, 10);
        }

        public static string GetString625()
        {
            return dd.ayz[625] ?? dd.aza(625, 12962, 8);
        }

        public static string GetString626()
        {
            return dd.ayz[626] ?? dd.aza(626, 12970, 4);
        }

        public static string GetString627()
        {
            return dd.ayz[627] ?? dd.aza(627, 12974, 6);
        }

        public static string GetString628()
        {
            return dd.ayz[628] ?? dd.aza(628, 12980, 7);
        }

        public static string GetString629()
        {
            return dd.ayz[629] ?? dd.aza(629, 12987, 11);
        }

        public static string GetString630()
        {
            return dd.ayz[630] ?? dd.aza(630, 12998, 5);
        }

        public static string GetString631()
        {
            return dd.ayz[631] ?? dd.aza(631, 13003, 7);
        }

        public static string GetString632()
        {
            return dd.ayz[632] ?? dd.aza(632, 13010, 12);
        }

        public static string GetString633()
        {
            // 13022 plus 22 gives 13044 for GetString634.
            return dd.ayz[633] ?? dd.aza(633, 13022, 22);
        }

        public static string GetString634()
        {
            return dd.ayz[634] ?? dd.aza(634, 13044, 7);
        }

        public static string GetString635()
        {
            return dd.ayz[635] ?? dd.aza(635, 13051, 9);
        }

        public static string GetString636()
        {
            return dd.ayz[636] ?? dd.aza(636, 13060, 3);
        }

        public static string GetString637()
        {
            return dd.ayz[637] ?? dd.aza(637, 13063, 4);
        }

        public static string GetString638()
        {
            return dd.ayz[638] ?? dd.aza(638, 13067, 4);
        }

        public static string GetString639()
        {
            return dd.ayz[639] ?? dd.aza(639, 13071, 11);
        }

        public static string GetString640()
        {
            return dd.ayz[640] ?? dd.aza(640, 13082, 9);
        }

        /// <summary>
        /// GetString640, GetString641 and GetString642 each pass 9, stepping 13082, 13091, 13100
        /// and leaving 13109.
        /// </summary>
        public static string GetString641()
        {
            return dd.ayz[641] ?? dd.aza(641, 13091, 9);
        }

        public static string GetString642()
        {
            return dd.ayz[642] ?? dd.aza(642, 13100, 9);
        }

        public static string GetString643()
        {
            return dd.ayz[643] ?? dd.aza(643, 13109, 10);
        }

        /// <summary>
        /// GetString643, GetString644, GetString646 and GetString647 pass 10 while GetString645
        /// passes 11, so the chain runs 13109, 13119, 13129, 13140, 13150, 13160.
        /// </summary>
        public static string GetString644()
        {
            return dd.ayz[644] ?? dd.aza(644, 13119, 10);
        }

        public static string GetString645()
        {
            return dd.ayz[645] ?? dd.aza(645, 13129, 11);
        }

        public static string GetString646()
        {
            return dd.ayz[646] ?? dd.aza(646, 13140, 10);
        }

        public static string GetString647()
        {
            return dd.ayz[647] ?? dd.aza(647, 13150, 10);
        }

        public static string GetString648()
        {
            return dd.ayz[648] ?? dd.aza(648, 13160, 9);
        }

        public static string GetString649()
        {
            return dd.ayz[649] ?? dd.aza(649, 13169, 9);
        }

        public static string GetString650()
        {
            // 13178 plus 23 gives 13201; GetString651's 17 then gives 13218.
            return dd.ayz[650] ?? dd.aza(650, 13178, 23);
        }

        public static string GetString651()
        {
            return dd.ayz[651] ?? dd.aza(651, 13201, 17);
        }

        public static string GetString652()
        {
            return dd.ayz[652] ?? dd.aza(652, 13218, 31);
        }

        public static string GetString653()
        {
            // 13249 plus 34 gives 13283 for GetString654.
            return dd.ayz[653] ?? dd.aza(653, 13249, 34);
        }

        public static string GetString654()
        {
            return dd.ayz[654] ?? dd.aza(654, 13283, 4);
        }

        public static string GetString655()
        {
            return dd.ayz[655] ?? dd.aza(655, 13287, 10);
        }

        public static string GetString656()
        {
            // 13297 plus 59 gives 13356, then GetString657 and GetString658 add 4 each to reach
            // 13364.
            return dd.ayz[656] ?? dd.aza(656, 13297, 59);
        }

        public static string GetString657()
        {
            return dd.ayz[657] ?? dd.aza(657, 13356, 4);
        }

        public static string GetString658()
        {
            return dd.ayz[658] ?? dd.aza(658, 13360, 4);
        }

        public static string GetString659()
        {
            // A second 59 carries the chain from 13364 to 13423.
            return dd.ayz[659] ?? dd.aza(659, 13364, 59);
        }

        public static string GetString660()
        {
            return dd.ayz[660] ?? dd.aza(660, 13423, 6);
        }

        public static string GetString661()
        {
            return dd.ayz[661] ?? dd.aza(661, 13429, 7);
        }

        public static string GetString662()
        {
            return dd.ayz[662] ?? dd.aza(662, 13436, 14);
        }

        public static string GetString663()
        {
            return dd.ayz[663] ?? dd.aza(663, 13450, 19);
        }

        public static string GetString664()
        {
            // 13469 plus 186 gives 13655 for GetString665.
            return dd.ayz[664] ?? dd.aza(664, 13469, 186);
        }

        public static string GetString665()
        {
            return dd.ayz[665] ?? dd.aza(665, 13655, 21);
        }

        public static string GetString666()
        {
            return dd.ayz[666] ?? dd.aza(666, 13676, 2);
        }

        public static string GetString667()
        {
            // 13678 plus 54 gives 13732, the second argument of GetString668.
            return dd.ayz[667] ?? dd.aza(667, 13678, 54);
        }

        public static string GetString668()
        {
            return dd.ayz[668] ?? dd.aza(668, 13732, 9);
        }

        public static string GetString669()
        {
            return dd.ayz[669] ?? dd.aza(669, 13741, 10);
        }

        public static string GetString670()
        {
            return dd.ayz[670] ?? dd.aza(670, 13751, 18);
        }

        public static string GetString671()
        {
            return dd.ayz[671] ?? dd.aza(671, 13769, 6);
        }

        public static string GetString672()
        {
            return dd.ayz[672] ?? dd.aza(672, 13775, 26);
        }

        public static string GetString673()
        {
            // 13801 plus 56 gives 13857; GetString674's 7 then gives 13864.
            return dd.ayz[673] ?? dd.aza(673, 13801, 56);
        }

        public static string GetString674()
        {
            return dd.ayz[674] ?? dd.aza(674, 13857, 7);
        }

        public static string GetString675()
        {
            return dd.ayz[675] ?? dd.aza(675, 13864, 29);
        }

        public static string GetString676()
        {
            // GetString676 and GetString677 each pass 27: 13893, 13920, then 13947.
            return dd.ayz[676] ?? dd.aza(676, 13893, 27);
        }

        public static string GetString677()
        {
            return dd.ayz[677] ?? dd.aza(677, 13920, 27);
        }

        public static string GetString678()
        {
            return dd.ayz[678] ?? dd.aza(678, 13947, 32);
        }

        public static string GetString679()
        {
            return dd.ayz[679] ?? dd.aza(679, 13979, 36);
        }

        public static string GetString680()
        {
            return dd.ayz[680] ?? dd.aza(680, 14015, 48);
        }

        public static string GetString681()
        {
            // 14063 plus 86 gives 14149, where a run of short calls begins.
            return dd.ayz[681] ?? dd.aza(681, 14063, 86);
        }

        /// <summary>
        /// GetString682 through GetString685 each pass 2, stepping 14149, 14151, 14153, 14155 and
        /// leaving 14157.
        /// </summary>
        public static string GetString682()
        {
            return dd.ayz[682] ?? dd.aza(682, 14149, 2);
        }

        public static string GetString683()
        {
            return dd.ayz[683] ?? dd.aza(683, 14151, 2);
        }

        public static string GetString684()
        {
            return dd.ayz[684] ?? dd.aza(684, 14153, 2);
        }

        public static string GetString685()
        {
            return dd.ayz[685] ?? dd.aza(685, 14155, 2);
        }

        public static string GetString686()
        {
            return dd.ayz[686] ?? dd.aza(686, 14157, 3);
        }

        public static string GetString687()
        {
            return dd.ayz[687] ?? dd.aza(687, 14160, 4);
        }

        public static string GetString688()
        {
            return dd.ayz[688] ?? dd.aza(688, 14164, 4);
        }

        public static string GetString689()
        {
            return dd.ayz[689] ?? dd.aza(689, 14168, 2);
        }

        public static string GetString690()
        {
            return dd.ayz[690] ?? dd.aza(690, 14170, 2);
        }

        public static string GetString691()
        {
            // GetString691 and GetString692 each pass 1: 14172, then 14173, then 14174.
            return dd.ayz[691] ?? dd.aza(691, 14172, 1);
        }

        public static string GetString692()
        {
            return dd.ayz[692] ?? dd.aza(692, 14173, 1);
        }

        public static string GetString693()
        {
            return dd.ayz[693] ?? dd.aza(693, 14174, 2);
        }

        public static string GetString694()
        {
            return dd.ayz[694] ?? dd.aza(694, 14176, 2);
        }

        public static string GetString695()
        {
            return dd.ayz[695] ?? dd.aza(695, 14178, 2);
        }

        public static string GetString696()
        {
            return dd.ayz[696] ?? dd.aza(696, 14180, 2);
        }

        /// <summary>
        /// GetString697 through GetString703 each pass 4; seven steps add 28, moving the chain from
        /// 14182 to 14210.
        /// </summary>
        public static string GetString697()
        {
            return dd.ayz[697] ?? dd.aza(697, 14182, 4);
        }

        public static string GetString698()
        {
            return dd.ayz[698] ?? dd.aza(698, 14186, 4);
        }

        public static string GetString699()
        {
            return dd.ayz[699] ?? dd.aza(699, 14190, 4);
        }

        public static string GetString700()
        {
            return dd.ayz[700] ?? dd.aza(700, 14194, 4);
        }

        public static string GetString701()
        {
            return dd.ayz[701] ?? dd.aza(701, 14198, 4);
        }

        public static string GetString702()
        {
            return dd.ayz[702] ?? dd.aza(702, 14202, 4);
        }

        public static string GetString703()
        {
            return dd.ayz[703] ?? dd.aza(703, 14206, 4);
        }

        public static string GetString704()
        {
            return dd.ayz[704] ?? dd.aza(704, 14210, 3);
        }

        public static string GetString705()
        {
            return dd.ayz[705] ?? dd.aza(705, 14213, 4);
        }

        public static string GetString706()
        {
            return dd.ayz[706] ?? dd.aza(706, 14217, 2);
        }

        public static string GetString707()
        {
            return dd.ayz[707] ?? dd.aza(707, 14219, 2);
        }

        public static string GetString708()
        {
            return dd.ayz[708] ?? dd.aza(708, 14221, 3);
        }

        /// <summary>
        /// GetString709 through GetString713 each pass 4; five steps add 20, from 14224 to 14244.
        /// </summary>
        public static string GetString709()
        {
            return dd.ayz[709] ?? dd.aza(709, 14224, 4);
        }

        public static string GetString710()
        {
            return dd.ayz[710] ?? dd.aza(710, 14228, 4);
        }

        public static string GetString711()
        {
            return dd.ayz[711] ?? dd.aza(711, 14232, 4);
        }

        public static string GetString712()
        {
            return dd.ayz[712] ?? dd.aza(712, 14236, 4);
        }

        public static string GetString713()
        {
            return dd.ayz[713] ?? dd.aza(713, 14240, 4);
        }

        public static string GetString714()
        {
            // 14244 plus 11 gives 14255 for GetString715.
            return dd.ayz[714] ?? dd.aza(714, 14244, 11);
        }

        public static string GetString715()
        {
            return dd.ayz[715] ?? dd.aza(715, 14255, 5);
        }

        public static string GetString716()
        {
            return dd.ayz[716] ?? dd.aza(716, 14260, 16);
        }

        public static string GetString717()
        {
            return dd.ayz[717] ?? dd.aza(717, 14276, 20);
        }

        public static string GetString718()
        {
            return dd.ayz[718] ?? dd.aza(718, 14296, 6);
        }

        public static string GetString719()
        {
            return dd.ayz[719] ?? dd.aza(719, 14302, 4);
        }

        public static string GetString720()
        {
            return dd.ayz[720] ?? dd.aza(720, 14306, 7);
        }

        public static string GetString721()
        {
            return dd.ayz[721] ?? dd.aza(721, 14313, 13);
        }

        public static string GetString722()
        {
            return dd.ayz[722] ?? dd.aza(722, 14326, 3);
        }

        public static string GetString723()
        {
            // 14329 plus 29 gives 14358; GetString724's 14 then gives 14372.
            return dd.ayz[723] ?? dd.aza(723, 14329, 29);
        }

        public static string GetString724()
        {
            return dd.ayz[724] ?? dd.aza(724, 14358, 14);
        }

        public static string GetString725()
        {
            return dd.ayz[725] ?? dd.aza(725, 14372, 13);
        }

        public static string GetString726()
        {
            return dd.ayz[726] ?? dd.aza(726, 14385, 2);
        }

        public static string GetString727()
        {
            return dd.ayz[727] ?? dd.aza(727, 14387, 3);
        }

        public static string GetString728()
        {
            return dd.ayz[728] ?? dd.aza(728, 14390, 4);
        }

        public static string GetString729()
        {
            return dd.ayz[729] ?? dd.aza(729, 14394, 6);
        }

        public static string GetString730()
        {
            return dd.ayz[730] ?? dd.aza(730, 14400, 15);
        }

        public static string GetString731()
        {
            return dd.ayz[731] ?? dd.aza(731, 14415, 8);
        }

        public static string GetString732()
        {
            return dd.ayz[732] ?? dd.aza(732, 14423, 4);
        }

        public static string GetString733()
        {
            return dd.ayz[733] ?? dd.aza(733, 14427, 7);
        }

        public static string GetString734()
        {
            return dd.ayz[734] ?? dd.aza(734, 14434, 3);
        }

        public static string GetString735()
        {
            return dd.ayz[735] ?? dd.aza(735, 14437, 4);
        }

        public static string GetString736()
        {
            return dd.ayz[736] ?? dd.aza(736, 14441, 18);
        }

        public static string GetString737()
        {
            return dd.ayz[737] ?? dd.aza(737, 14459, 27);
        }

        public static string GetString738()
        {
            return dd.ayz[738] ?? dd.aza(738, 14486, 6);
        }

        public static string GetString739()
        {
            // 14492 plus 22 gives 14514 for GetString740.
            return dd.ayz[739] ?? dd.aza(739, 14492, 22);
        }

        public static string GetString740()
        {
            return dd.ayz[740] ?? dd.aza(740, 14514, 9);
        }

        public static string GetString741()
        {
            return dd.ayz[741] ?? dd.aza(741, 14523, 10);
        }

        public static string GetString742()
        {
            return dd.ayz[742] ?? dd.aza(742, 14533, 23);
        }

        public static string GetString743()
        {
            return dd.ayz[743] ?? dd.aza(743, 14556, 27);
        }

        public static string GetString744()
        {
            return dd.ayz[744] ?? dd.aza(744, 14583, 15);
        }

        public static string GetString745()
        {
            // 14598 plus 39 gives 14637, which GetString746 passes.
            return dd.ayz[745] ?? dd.aza(745, 14598, 39);
        }

        public static string GetString746()
        {
            return dd.ayz[746] ?? dd.aza(746, 14637, 7);
        }

        public static string GetString747()
        {
            return dd.ayz[747] ?? dd.aza(747, 14644, 26);
        }

        public static string GetString748()
        {
            return dd.ayz[748] ?? dd.aza(748, 14670, 17);
        }

        public static string GetString749()
        {
            return dd.ayz[749] ?? dd.aza(749, 14687, 12);
        }

        public static string GetString750()
        {
            return dd.ayz[750] ?? dd.aza(750, 14699, 16);
        }

        public static string GetString751()
        {
            return dd.ayz[751] ?? dd.aza(751, 14715, 14);
        }

        public static string GetString752()
        {
            return dd.ayz[752] ?? dd.aza(752, 14729, 13);
        }

        public static string GetString753()
        {
            // 14742 plus 59 gives 14801; GetString754's 41 then gives 14842.
            return dd.ayz[753] ?? dd.aza(753, 14742, 59);
        }

        public static string GetString754()
        {
            return dd.ayz[754] ?? dd.aza(754, 14801, 41);
        }

        public static string GetString755()
        {
            return dd.ayz[755] ?? dd.aza(755, 14842, 33);
        }

        public static string GetString756()
        {
            return dd.ayz[756] ?? dd.aza(756, 14875, 11);
        }

        public static string GetString757()
        {
            return dd.ayz[757] ?? dd.aza(757, 14886, 36);
        }

        public static string GetString758()
        {
            return dd.ayz[758] ?? dd.aza(758, 14922, 22);
        }

        public static string GetString759()
        {
            return dd.ayz[759] ?? dd.aza(759, 14944, 33);
        }

        /// <summary>
        /// GetString760 and GetString761 each pass 20: 14977, 14997, then 15017.
        /// </summary>
        public static string GetString760()
        {
            return dd.ayz[760] ?? dd.aza(760, 14977, 20);
        }

        public static string GetString761()
        {
            return dd.ayz[761] ?? dd.aza(761, 14997, 20);
        }

        public static string GetString762()
        {
            return dd.ayz[762] ?? dd.aza(762, 15017, 3);
        }

        public static string GetString763()
        {
            return dd.ayz[763] ?? dd.aza(763, 15020, 2);
        }

        public static string GetString764()
        {
            return dd.ayz[764] ?? dd.aza(764, 15022, 10);
        }

        public static string GetString765()
        {
            return dd.ayz[765] ?? dd.aza(765, 15032, 6);
        }

        public static string GetString766()
        {
            return dd.ayz[766] ?? dd.aza(766, 15038, 8);
        }

        public static string GetString767()
        {
            return dd.ayz[767] ?? dd.aza(767, 15046, 2);
        }

        public static string GetString768()
        {
            return dd.ayz[768] ?? dd.aza(768, 15048, 6);
        }

        public static string GetString769()
        {
            return dd.ayz[769] ?? dd.aza(769, 15054, 18);
        }

        public static string GetString770()
        {
            return dd.ayz[770] ?? dd.aza(770, 15072, 16);
        }

        public static string GetString771()
        {
            // 15088 plus 25 gives 15113; GetString772's 23 then gives 15136.
            return dd.ayz[771] ?? dd.aza(771, 15088, 25);
        }

        public static string GetString772()
        {
            return dd.ayz[772] ?? dd.aza(772, 15113, 23);
        }

        public static string GetString773()
        {
            return dd.ayz[773] ?? dd.aza(773, 15136, 3);
        }

        public static string GetString774()
        {
            // 15139 plus 14 gives 15153, the second argument of the final accessor.
            return dd.ayz[774] ?? dd.aza(774, 15139, 14);
        }

        /// <summary>
        /// Last accessor in the run; summing every third argument from GetString395 onward gives
        /// 15164 minus 6427, or 8737, which is how far the chain has moved.
        /// </summary>
        public static string GetString775()
        {
            // After this call the chain stands at 15153 plus 11, or 15164; an accessor appended
            // after it would keep the pattern by using 776 for both slot and first argument and
            // 15164 as its second argument.
            return dd.ayz[775] ?? dd.aza(775, 15153, 11);
        }
    }
}
