/*
 * Checks whether a program id is licensed, using a settings file that holds a company name, a
 * licence number, a code and a mode value. The mode picks how a hardware value is derived, from
 * the system drive serial, a constant or a random number, and which check then runs: a table-based
 * code, a byte-sum checksum code, or a web request whose reply must match. A successful check
 * returns fmao XORed with the instance mask L, and a failed one returns a random number, so the
 * caller has to know L to tell the two apart. GetHash sets L and is meant to be called before
 * CheckLicIsOk or CheckWebLicIsOk on the same instance. The check and key-entry paths can show
 * dialogs, and the checksum path writes an accepted key back to the settings file.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
using System.Security.Cryptography;

namespace License
{
    public class LicenseChecker
    {
        /// <summary>
        /// Per-instance mask set by GetHash. R XORs results with it, and the web paths send it in
        /// the request and XOR it with the tick count to form the expected reply. It stays 0 until
        /// GetHash runs, and the fallback branch of CheckLicIsOk overwrites it with a constant.
        /// </summary>
        private int L;
        /// <summary>
        /// Success token. Check methods return it as R(fmao), so with L = 0 the caller gets this
        /// exact value, and otherwise it gets the value XORed with L.
        /// </summary>
        private int fmao = -2043475937;
        /// <summary>
        /// One alphabet string per program id, 256 slots, filled by DM. FP looks up FK[id], so ids
        /// outside 0..255 throw IndexOutOfRangeException there.
        /// </summary>
        private string[] FK = new string[256];

        /// <summary>
        /// Returns a uniform value in [0, a) from the cryptographic generator. It rejects raw
        /// 32-bit values at or above the largest multiple of a, which avoids modulo bias. For a =
        /// 10, limit = 4294967295 - 5 = 4294967290, so only 0..4294967289 are kept, which gives
        /// exactly 429496729 values per residue. An a above int.MaxValue turns negative on the cast
        /// and throws, and a = 0 returns 0 without drawing anything.
        /// </summary>
        private static int RandomNumber(uint a)
        {
            int max = (int)a;
            if (max < 0)
                throw new ArgumentOutOfRangeException("a");
            if (max == 0)
                return 0;
            uint v = (uint)max;
            // Values at or above this limit would make the low residues slightly more likely, so
            // the loop below draws again until the value falls under it.
            uint limit = uint.MaxValue - (uint.MaxValue % v);
            byte[] b = new byte[4];
            uint x;
            using (RNGCryptoServiceProvider rng = new RNGCryptoServiceProvider())
            {
                do
                {
                    rng.GetBytes(b);
                    x = BitConverter.ToUInt32(b, 0);
                } while (x >= limit);
            }
            return (int)(x % v);
        }

        /// <summary>
        /// Reads the company entry from the settings file of program v. If Folder returns null, the
        /// concatenation yields only the file name, so the lookup falls back to a path relative to
        /// the working directory.
        /// </summary>
        public static string GetUserName(int v)
        {
            int a = v;
            return new cIniFile.clsIniFile(Folder(a) + StringLookup.Get(1234105053)).GetString(StringLookup.Get(1234105034), StringLookup.Get(1234105031), string.Empty);
        }
        /// <summary>
        /// Reads the licence number entry, whose key is a fixed prefix followed by the program id,
        /// so each program has its own number in the shared section.
        /// </summary>
        public static string GetLicenseNumber(int v)
        {
            int a = v;
            return new cIniFile.clsIniFile(Folder(a) + StringLookup.Get(1234105053)).GetString(StringLookup.Get(1234105034), StringLookup.Get(1234105071) + v.ToString(), string.Empty);
        }

        /// <summary>
        /// Picks one of two text tags from the current keyboard layout id: the two listed ids give
        /// the first tag and every other layout gives the second. OpenLicForm compares against the
        /// first tag to choose which error message to show.
        /// </summary>
        internal static string GetKeyboardLayoutTag()
        {
            int v = System.Globalization.CultureInfo.CurrentCulture.KeyboardLayoutId;
            if (v == 1053 || v == 2077)
                return StringLookup.Get(1234104989);
            return StringLookup.Get(1234104980);
        }

        /// <summary>
        /// Draws a new mask in [0, int.MaxValue - 1], stores it in L and hands it to the caller,
        /// who needs it to decode the result of a later check on this same instance.
        /// </summary>
        public int GetHash()
        {
            L = RandomNumber(2147483647);
            return L;
        }

        /// <summary>
        /// XORs with the current mask. Applying it twice restores the input, and the case 1 check
        /// relies on that.
        /// </summary>
        int R(int c)
        {
            return c ^ L;
        }

        /// <summary>
        /// Hashes a string as CRC-32 over its bytes in the system default ANSI encoding, so the
        /// same text can hash differently under another code page. The checksum is formatted with a
        /// lookup format, then read back as base 16 into an int. An 8-digit value above 7FFFFFFF
        /// comes back negative as two's complement, and any parse failure, like a null input,
        /// yields 0.
        /// </summary>
        static int H(string s)
        {
            if (s == null) return 0;
            int r;
            uint cr = GARDENOR.Crc32.Compute(Encoding.Default.GetBytes(s));
            try
            {
                r = Convert.ToInt32(cr.ToString(StringLookup.Get(1234104975)), 16);
                return r;
            }
            catch (Exception)
            {
                return 0;
            }
        }

        /// <summary>
        /// Builds a 9-character sample from positions 0, 8, 16 … 64, so the input must be at least
        /// 65 characters long or Substring throws. A null or empty input returns an empty string.
        /// </summary>
        string LB(string s)
        {
            if (s == null || s.Length < 1) return string.Empty;
            string r = string.Empty;
            for (int i = 0; i < 9; i++)
            {
                r += s.Substring(i * 8, 1);
            }
            return r;
        }
        /// <summary>
        /// Checksum used by the key scheme: the byte values under the default encoding are summed
        /// and only the low 8 bits are kept, then formatted with a lookup format. For example,
        /// bytes 200 and 100 sum to 300, and 300 &amp; 0xFF = 44. A null input returns a fixed
        /// lookup string in place of a checksum.
        /// </summary>
        string C(string s)
        {
            int c;
            if (s == null) return StringLookup.Get(1234104967);
            byte[] b = Encoding.Default.GetBytes(s);
            c = 0;
            foreach (byte item in b)
            {
                c += item;
            }
            c = c & 0xFF;
            return c.ToString(StringLookup.Get(1234105022));
        }

        /// <summary>
        /// Converts a stored code into an int through the alphabet of program i. Each character is
        /// replaced by its position in FK[i], the positions are joined as text, and the result is
        /// parsed as hex. A character missing from the alphabet gives -1, which puts a minus sign
        /// into the text, and the parse then fails and yields 0, as does a result longer than 8 hex
        /// digits. Inputs longer than 10 characters are first reduced to the 9 characters that LB
        /// samples.
        /// </summary>
        int FP(string s, int i)
        {
            // The table is refilled on every call, so FP never depends on whether DM ran earlier.
            DM();
            if (s == null) return 0;
            string r = string.Empty;
            if (s.Length > 10) s = LB(s);
            foreach (char item in s)
            {
                int j = FK[i].IndexOf(item);
                r += j.ToString(StringLookup.Get(1234105001));
            }
            int v;
            try
            {
                v = int.Parse(r, System.Globalization.NumberStyles.AllowHexSpecifier);
            }
            catch (Exception)
            {
                v = 0;
            }
            return v;
        }

        /// <summary>
        /// Fills all 256 alphabet slots from the string lookup. FP calls it each time before it
        /// reads FK.
        /// </summary>
        void DM()
        {
            FK[0] = StringLookup.Get(1234104993);
            FK[1] = StringLookup.Get(1234104918);
            FK[2] = StringLookup.Get(1234104959);
            FK[3] = StringLookup.Get(1234104932);
            FK[4] = StringLookup.Get(1234104845);
            FK[5] = StringLookup.Get(1234104882);
            FK[6] = StringLookup.Get(1234105307);
            FK[7] = StringLookup.Get(1234105280);
            FK[8] = StringLookup.Get(1234105321);
            FK[9] = StringLookup.Get(1234105246);
            FK[10] = StringLookup.Get(1234105223);
            FK[11] = StringLookup.Get(1234105260);
            FK[12] = StringLookup.Get(1234105173);
            FK[13] = StringLookup.Get(1234105210);
            FK[14] = StringLookup.Get(1234105187);
            FK[15] = StringLookup.Get(1234105096);
            FK[16] = StringLookup.Get(1234105137);
            FK[17] = StringLookup.Get(1234105126);
            FK[18] = StringLookup.Get(1234104527);
            FK[19] = StringLookup.Get(1234104564);
            FK[20] = StringLookup.Get(1234104477);
            FK[21] = StringLookup.Get(1234104450);
            FK[22] = StringLookup.Get(1234104491);
            FK[23] = StringLookup.Get(1234104400);
            FK[24] = StringLookup.Get(1234104441);
            FK[25] = StringLookup.Get(1234104430);
            FK[26] = StringLookup.Get(1234104343);
            FK[27] = StringLookup.Get(1234104380);
            FK[28] = StringLookup.Get(1234104357);
            FK[29] = StringLookup.Get(1234104778);
            FK[30] = StringLookup.Get(1234104819);
            FK[31] = StringLookup.Get(1234104728);
            FK[32] = StringLookup.Get(1234104705);
            FK[33] = StringLookup.Get(1234104758);
            FK[34] = StringLookup.Get(1234104671);
            FK[35] = StringLookup.Get(1234104644);
            FK[36] = StringLookup.Get(1234104685);
            FK[37] = StringLookup.Get(1234104594);
            FK[38] = StringLookup.Get(1234104635);
            FK[39] = StringLookup.Get(1234104608);
            FK[40] = StringLookup.Get(1234106057);
            FK[41] = StringLookup.Get(1234106110);
            FK[42] = StringLookup.Get(1234106087);
            FK[43] = StringLookup.Get(1234105996);
            FK[44] = StringLookup.Get(1234106037);
            FK[45] = StringLookup.Get(1234105946);
            FK[46] = StringLookup.Get(1234105923);
            FK[47] = StringLookup.Get(1234105960);
            FK[48] = StringLookup.Get(1234105873);
            FK[49] = StringLookup.Get(1234105862);
            FK[50] = StringLookup.Get(1234105903);
            FK[51] = StringLookup.Get(1234106324);
            FK[52] = StringLookup.Get(1234106365);
            FK[53] = StringLookup.Get(1234106338);
            FK[54] = StringLookup.Get(1234106251);
            FK[55] = StringLookup.Get(1234106288);
            FK[56] = StringLookup.Get(1234106201);
            FK[57] = StringLookup.Get(1234106190);
            FK[58] = StringLookup.Get(1234106231);
            FK[59] = StringLookup.Get(1234106140);
            FK[60] = StringLookup.Get(1234106117);
            FK[61] = StringLookup.Get(1234106154);
            FK[62] = StringLookup.Get(1234105555);
            FK[63] = StringLookup.Get(1234105592);
            FK[64] = StringLookup.Get(1234105569);
            FK[65] = StringLookup.Get(1234105494);
            FK[66] = StringLookup.Get(1234105535);
            FK[67] = StringLookup.Get(1234105508);
            FK[68] = StringLookup.Get(1234105421);
            FK[69] = StringLookup.Get(1234105458);
            FK[70] = StringLookup.Get(1234105371);
            FK[71] = StringLookup.Get(1234105344);
            FK[72] = StringLookup.Get(1234105385);
            FK[73] = StringLookup.Get(1234105822);
            FK[74] = StringLookup.Get(1234105799);
            FK[75] = StringLookup.Get(1234105836);
            FK[76] = StringLookup.Get(1234105749);
            FK[77] = StringLookup.Get(1234105786);
            FK[78] = StringLookup.Get(1234105763);
            FK[79] = StringLookup.Get(1234105672);
            FK[80] = StringLookup.Get(1234105713);
            FK[81] = StringLookup.Get(1234105702);
            FK[82] = StringLookup.Get(1234105615);
            FK[83] = StringLookup.Get(1234105652);
            FK[84] = StringLookup.Get(1234107101);
            FK[85] = StringLookup.Get(1234107074);
            FK[86] = StringLookup.Get(1234107115);
            FK[87] = StringLookup.Get(1234107024);
            FK[88] = StringLookup.Get(1234107065);
            FK[89] = StringLookup.Get(1234107054);
            FK[90] = StringLookup.Get(1234106967);
            FK[91] = StringLookup.Get(1234107004);
            FK[92] = StringLookup.Get(1234106981);
            FK[93] = StringLookup.Get(1234106890);
            FK[94] = StringLookup.Get(1234106931);
            FK[95] = StringLookup.Get(1234107352);
            FK[96] = StringLookup.Get(1234107329);
            FK[97] = StringLookup.Get(1234107382);
            FK[98] = StringLookup.Get(1234107295);
            FK[99] = StringLookup.Get(1234107268);
            FK[100] = StringLookup.Get(1234107309);
            FK[101] = StringLookup.Get(1234107218);
            FK[102] = StringLookup.Get(1234107259);
            FK[103] = StringLookup.Get(1234107232);
            FK[104] = StringLookup.Get(1234107145);
            FK[105] = StringLookup.Get(1234107198);
            FK[106] = StringLookup.Get(1234107175);
            FK[107] = StringLookup.Get(1234106572);
            FK[108] = StringLookup.Get(1234106613);
            FK[109] = StringLookup.Get(1234106522);
            FK[110] = StringLookup.Get(1234106499);
            FK[111] = StringLookup.Get(1234106536);
            FK[112] = StringLookup.Get(1234106449);
            FK[113] = StringLookup.Get(1234106438);
            FK[114] = StringLookup.Get(1234106479);
            FK[115] = StringLookup.Get(1234106388);
            FK[116] = StringLookup.Get(1234106429);
            FK[117] = StringLookup.Get(1234106402);
            FK[118] = StringLookup.Get(1234106827);
            FK[119] = StringLookup.Get(1234106864);
            FK[120] = StringLookup.Get(1234106777);
            FK[121] = StringLookup.Get(1234106766);
            FK[122] = StringLookup.Get(1234106807);
            FK[123] = StringLookup.Get(1234106716);
            FK[124] = StringLookup.Get(1234106693);
            FK[125] = StringLookup.Get(1234106730);
            FK[126] = StringLookup.Get(1234106643);
            FK[127] = StringLookup.Get(1234106680);
            FK[128] = StringLookup.Get(1234106657);
            FK[129] = StringLookup.Get(1234108118);
            FK[130] = StringLookup.Get(1234108159);
            FK[131] = StringLookup.Get(1234108132);
            FK[132] = StringLookup.Get(1234108045);
            FK[133] = StringLookup.Get(1234108082);
            FK[134] = StringLookup.Get(1234107995);
            FK[135] = StringLookup.Get(1234107968);
            FK[136] = StringLookup.Get(1234108009);
            FK[137] = StringLookup.Get(1234107934);
            FK[138] = StringLookup.Get(1234107911);
            FK[139] = StringLookup.Get(1234107948);
            FK[140] = StringLookup.Get(1234108373);
            FK[141] = StringLookup.Get(1234108410);
            FK[142] = StringLookup.Get(1234108387);
            FK[143] = StringLookup.Get(1234108296);
            FK[144] = StringLookup.Get(1234108337);
            FK[145] = StringLookup.Get(1234108326);
            FK[146] = StringLookup.Get(1234108239);
            FK[147] = StringLookup.Get(1234108276);
            FK[148] = StringLookup.Get(1234108189);
            FK[149] = StringLookup.Get(1234108162);
            FK[150] = StringLookup.Get(1234108203);
            FK[151] = StringLookup.Get(1234107600);
            FK[152] = StringLookup.Get(1234107641);
            FK[153] = StringLookup.Get(1234107630);
            FK[154] = StringLookup.Get(1234107543);
            FK[155] = StringLookup.Get(1234107580);
            FK[156] = StringLookup.Get(1234107557);
            FK[157] = StringLookup.Get(1234107466);
            FK[158] = StringLookup.Get(1234107507);
            FK[159] = StringLookup.Get(1234107416);
            FK[160] = StringLookup.Get(1234107393);
            FK[161] = StringLookup.Get(1234107446);
            FK[162] = StringLookup.Get(1234107871);
            FK[163] = StringLookup.Get(1234107844);
            FK[164] = StringLookup.Get(1234107885);
            FK[165] = StringLookup.Get(1234107794);
            FK[166] = StringLookup.Get(1234107835);
            FK[167] = StringLookup.Get(1234107808);
            FK[168] = StringLookup.Get(1234107721);
            FK[169] = StringLookup.Get(1234107774);
            FK[170] = StringLookup.Get(1234107751);
            FK[171] = StringLookup.Get(1234107660);
            FK[172] = StringLookup.Get(1234107701);
            FK[173] = StringLookup.Get(1234100954);
            FK[174] = StringLookup.Get(1234100931);
            FK[175] = StringLookup.Get(1234100968);
            FK[176] = StringLookup.Get(1234100881);
            FK[177] = StringLookup.Get(1234100870);
            FK[178] = StringLookup.Get(1234100911);
            FK[179] = StringLookup.Get(1234100820);
            FK[180] = StringLookup.Get(1234100861);
            FK[181] = StringLookup.Get(1234100834);
            FK[182] = StringLookup.Get(1234100747);
            FK[183] = StringLookup.Get(1234100784);
            FK[184] = StringLookup.Get(1234101209);
            FK[185] = StringLookup.Get(1234101198);
            FK[186] = StringLookup.Get(1234101239);
            FK[187] = StringLookup.Get(1234101148);
            FK[188] = StringLookup.Get(1234101125);
            FK[189] = StringLookup.Get(1234101162);
            FK[190] = StringLookup.Get(1234101075);
            FK[191] = StringLookup.Get(1234101112);
            FK[192] = StringLookup.Get(1234101089);
            FK[193] = StringLookup.Get(1234101014);
            FK[194] = StringLookup.Get(1234101055);
            FK[195] = StringLookup.Get(1234101028);
            FK[196] = StringLookup.Get(1234100429);
            FK[197] = StringLookup.Get(1234100466);
            FK[198] = StringLookup.Get(1234100379);
            FK[199] = StringLookup.Get(1234100352);
            FK[200] = StringLookup.Get(1234100393);
            FK[201] = StringLookup.Get(1234100318);
            FK[202] = StringLookup.Get(1234100295);
            FK[203] = StringLookup.Get(1234100332);
            FK[204] = StringLookup.Get(1234100245);
            FK[205] = StringLookup.Get(1234100282);
            FK[206] = StringLookup.Get(1234100259);
            FK[207] = StringLookup.Get(1234100680);
            FK[208] = StringLookup.Get(1234100721);
            FK[209] = StringLookup.Get(1234100710);
            FK[210] = StringLookup.Get(1234100623);
            FK[211] = StringLookup.Get(1234100660);
            FK[212] = StringLookup.Get(1234100573);
            FK[213] = StringLookup.Get(1234100546);
            FK[214] = StringLookup.Get(1234100587);
            FK[215] = StringLookup.Get(1234100496);
            FK[216] = StringLookup.Get(1234100537);
            FK[217] = StringLookup.Get(1234100526);
            FK[218] = StringLookup.Get(1234101975);
            FK[219] = StringLookup.Get(1234102012);
            FK[220] = StringLookup.Get(1234101989);
            FK[221] = StringLookup.Get(1234101898);
            FK[222] = StringLookup.Get(1234101939);
            FK[223] = StringLookup.Get(1234101848);
            FK[224] = StringLookup.Get(1234101825);
            FK[225] = StringLookup.Get(1234101878);
            FK[226] = StringLookup.Get(1234101791);
            FK[227] = StringLookup.Get(1234101764);
            FK[228] = StringLookup.Get(1234101805);
            FK[229] = StringLookup.Get(1234102226);
            FK[230] = StringLookup.Get(1234102267);
            FK[231] = StringLookup.Get(1234102240);
            FK[232] = StringLookup.Get(1234102153);
            FK[233] = StringLookup.Get(1234102206);
            FK[234] = StringLookup.Get(1234102183);
            FK[235] = StringLookup.Get(1234102092);
            FK[236] = StringLookup.Get(1234102133);
            FK[237] = StringLookup.Get(1234102042);
            FK[238] = StringLookup.Get(1234102019);
            FK[239] = StringLookup.Get(1234102056);
            FK[240] = StringLookup.Get(1234101457);
            FK[241] = StringLookup.Get(1234101446);
            FK[242] = StringLookup.Get(1234101487);
            FK[243] = StringLookup.Get(1234101396);
            FK[244] = StringLookup.Get(1234101437);
            FK[245] = StringLookup.Get(1234101410);
            FK[246] = StringLookup.Get(1234101323);
            FK[247] = StringLookup.Get(1234101360);
            FK[248] = StringLookup.Get(1234101273);
            FK[249] = StringLookup.Get(1234101262);
            FK[250] = StringLookup.Get(1234101303);
            FK[251] = StringLookup.Get(1234101724);
            FK[252] = StringLookup.Get(1234101701);
            FK[253] = StringLookup.Get(1234101738);
            FK[254] = StringLookup.Get(1234101651);
            FK[255] = StringLookup.Get(1234101688);
        }


        /// <summary>
        /// Finds the folder that holds the settings file. A per-id subfolder under the common
        /// application data folder wins if the file exists there, then the application startup
        /// folder. When neither has the file it returns null, and callers that append the file name
        /// to that null end up with a bare relative name.
        /// </summary>
        static string Folder(int id)
        {
            if (System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + StringLookup.Get(1234101665) + id.ToString() + StringLookup.Get(1234105053)))
                return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + StringLookup.Get(1234101665) + id.ToString();
            else if (System.IO.File.Exists(System.Windows.Forms.Application.StartupPath + StringLookup.Get(1234105053)))
                return System.Windows.Forms.Application.StartupPath;
            else return null;
        }

        /// <summary>
        /// Shows the activation dialog with the program and id set. OK returns a fixed lookup
        /// string and any other result returns empty, so callers treat a non-empty return as
        /// success.
        /// </summary>
        public static string OpenWebLicForm(int id, int prg)
        {
            GARDENOR.frmActivate l = new GARDENOR.frmActivate()
            {
                id = id,
                prg = prg
            };
            if (l.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                return StringLookup.Get(1234101591);
            else return string.Empty;
        }

        /// <summary>
        /// Asks for a key up to three times. Cancelling any dialog returns empty at once. The
        /// expected value is the 8 hex digits starting at index 2 of sID, XORed with a constant,
        /// and the typed key has a separator removed and is parsed as hex before the comparison. An
        /// unparsable key counts as 0 and fails. A matching key is returned as typed, and each
        /// failure shows a warning whose language depends on the keyboard layout tag.
        /// </summary>
        public string OpenLicForm(int id, string Company, string LicNr, int v, string sID)
        {
            GARDENOR.frmKey f = new GARDENOR.frmKey()
            {
                Company = Company,
                LicNr = LicNr,
                Program = v,
                Code = sID
            };
            for (int i = 0; i < 3; i++)
            {
                if (f.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                {
                    return string.Empty;
                }
                // sID must hold at least 10 characters of hex at this offset or this throws.
                // CheckLicIsOk builds it from the id format plus four checksums.
                uint c = uint.Parse(sID.Substring(2, 8), System.Globalization.NumberStyles.AllowHexSpecifier);
                uint ls;
                if (f.Key == StringLookup.Get(1234101582))
                {
                    ls = c ^ 1947271529u;
                    return ls.ToString(StringLookup.Get(1234104975));
                }
                else
                {
                    try
                    {
                        ls = uint.Parse(f.Key.Replace(StringLookup.Get(1234101617), string.Empty), System.Globalization.NumberStyles.AllowHexSpecifier);
                    }
                    catch (Exception)
                    {
                        ls = 0;
                    }
                    if ((c ^ 1947271529u) == ls)
                    {
                        return f.Key;
                    }
                }
                if (LicenseChecker.GetKeyboardLayoutTag() == StringLookup.Get(1234104989))
                    System.Windows.Forms.MessageBox.Show(StringLookup.Get(1234101609),
                        StringLookup.Get(1234101509), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                else System.Windows.Forms.MessageBox.Show(StringLookup.Get(1234101567),
                        StringLookup.Get(1234102990), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
            }
            return string.Empty;
        }

        /// <summary>
        /// Runs the full check with dialogs allowed, which means the checksum mode may prompt for a
        /// key.
        /// </summary>
        public int CheckLicIsOk(int v)
        {
            return CheckLicIsOk(v, true);
        }
        /// <summary>
        /// Seeds a new System.Random with the tick count, so two calls within the same tick return
        /// the same value. Next excludes int.MaxValue.
        /// </summary>
        public int RandomValue()
        {
            Random Rnd = new Random(Environment.TickCount);
            return Rnd.Next(int.MinValue, int.MaxValue); ;
        }
        /// <summary>
        /// Reads code, company, licence number and mode t from the settings file, with t defaulting
        /// to 0. The first switch derives HW from t, and any t outside 0..6 returns a random value
        /// at once. The second switch runs once inside a one-pass loop, so `continue` ends the loop
        /// and falls through to the final random return. Modes 0, 4 and 5 reach the fallback
        /// branch, which ignores the HW computed above. Success is always R(fmao), and every
        /// failure path returns a random number, apart from r itself, which starts random.
        /// </summary>
        public int CheckLicIsOk(int v, bool ShowUI)
        {
            // Starts out as a random failure value, so a path that returns r without reassigning
            // it reports failure.
            int r = RandomNumber(2147483647);
            int HW = 0;
            int fkr = 0;
            int t;
            cIniFile.clsIniFile f = new cIniFile.clsIniFile(Folder(v) + StringLookup.Get(1234105053));

            string Code = f.GetString(StringLookup.Get(1234105034), StringLookup.Get(1234105077) + v.ToString(), string.Empty);
            string Company = f.GetString(StringLookup.Get(1234105034), StringLookup.Get(1234105031), string.Empty);
            string LicNr = f.GetString(StringLookup.Get(1234105034), StringLookup.Get(1234105071) + v.ToString(), string.Empty);
            t = f.GetInteger(StringLookup.Get(1234105034), StringLookup.Get(1234103025), 0);

            uint result = 0;
            uint c = 0;

            switch (t)
            {
                case 0:
                    break;
                case 1:
                    // HW carries L here (constant ^ L), and the check below XORs L out again, so
                    // the mode 1 result does not depend on the value GetHash drew.
                    HW = R(741101693);
                    break;
                case 5:
                    HW = RandomValue();
                    break;
                case 2:
                case 3:
                case 4:
                case 6:
                    HW = GetSystemDriveId();
                    break;
                default:
                    return R(RandomValue());
            }
            // Loop of one pass: it only gives mode 6 a way to leave through `continue` after the
            // expired-trial dialog.
            for (int i = 0; i < 1; i++)
            {
                switch (t)
                {
                    case 1:
                        // Mixes the company and licence number into HW by XOR with prefixed CRC
                        // hashes. Because hw1 ^ L cancels the L inside HW, the comparison reduces
                        // to constant ^ H(company) ^ H(licence) == FP(code).
                        int hw1 = HW ^ H(StringLookup.Get(1234103023) + Company) ^ H(StringLookup.Get(1234103023) + LicNr);
                        // With no licence number fkr stays 0, so the check passes only if the hash
                        // mix happens to be 0.
                        if (!string.IsNullOrEmpty(LicNr))
                            fkr = FP(Code, v);
                        else
                            fkr = 0;
                        if ((hw1 ^ L) == fkr)
                            r = R(fmao);
                        else
                            r = RandomNumber(2147483647);
                        return r;
                    case 2:
                        // An empty licence number sets a fresh random r but does not stop the
                        // check. The comparison below still runs, and only the early exit when
                        // ShowUI is false returns this r.
                        if (LicNr == null || LicNr == string.Empty)
                            r = RandomNumber(2147483647);
                        // Builds the seed string: the program id in a lookup format, then the
                        // byte-sum checksums of HW, company and licence number, and finally the
                        // checksum of all of that. The 8 hex digits at index 2 form the value that
                        // the stored code must equal after the XOR with the constant.
                        string sc = v.ToString(StringLookup.Get(1234103015));
                        sc += C(HW.ToString());
                        sc += C(Company);
                        sc += C(LicNr);
                        sc += C(sc);
                        c = uint.Parse(sc.Substring(2, 8), System.Globalization.NumberStyles.AllowHexSpecifier);
                        try
                        {
                            // The stored code may contain separators, which are stripped before
                            // the hex parse. An unparsable code becomes 0 and fails unless the
                            // expected value is 0.
                            result = uint.Parse(Code.Replace(StringLookup.Get(1234101617), string.Empty), System.Globalization.NumberStyles.AllowHexSpecifier);
                        }
                        catch (Exception)
                        {
                            result = 0;
                        }
                        if ((c ^ 1947271529u) == result)
                        {
                            r = R(fmao);
                            return r;
                        }
                        // Without UI the method returns the failure value here and never opens a
                        // dialog.
                        if (!ShowUI)
                            return r;
                        // Passes the seed string so the dialog can show it and validate with the
                        // same formula. A key it accepts is saved under the code entry, so later
                        // checks read it from the file.
                        Code = OpenLicForm(HW, Company, LicNr, v, sc);
                        if (Code != string.Empty)
                        {
                            f.WriteString(StringLookup.Get(1234105034), StringLookup.Get(1234105077) + v.ToString(), Code);
                            r = R(fmao);
                        }
                        else r = RandomNumber(2147483647);
                        return r;
                    case 3:
                        // The tick count makes each request unique. The reply must equal L ^ l in
                        // the lookup format, so the server has to compute that XOR from the L and
                        // l sent in the query.
                        int l = Environment.TickCount;
                        using (System.Net.WebClient wcl = new System.Net.WebClient())
                        {
                            try
                            {
                                // The response is saved to a per-program file in the temp folder
                                // and then read back. Any download exception ends the check as a
                                // failure.
                                wcl.DownloadFile(StringLookup.Get(1234102942) + HW.ToString() + StringLookup.Get(1234102954) + L.ToString(StringLookup.Get(1234102948)) + StringLookup.Get(1234102879) + v.ToString() +
                                    StringLookup.Get(1234102857) + LicNr + StringLookup.Get(1234102851) + l.ToString(), System.IO.Path.GetTempPath() + StringLookup.Get(1234102909) + v.ToString() + StringLookup.Get(1234102890));
                            }
                            catch (Exception)
                            {
                                r = RandomNumber(0x7fffffff);
                                return r;
                            }
                            string ll = System.IO.File.ReadAllText(System.IO.Path.GetTempPath() + StringLookup.Get(1234102909) + v.ToString() + StringLookup.Get(1234102890));
                            // The reply is uppercased before the comparison, so the expected side
                            // has to come out uppercase from its format to match.
                            if (ll.ToUpper() == (L ^ l).ToString(StringLookup.Get(1234102948)))
                            {
                                r = R(fmao);
                            }
                            else r = RandomNumber(0x7fffffff);
                        }
                        return r;
                    // Same request pattern as mode 3 against another base address, with both sides
                    // uppercased. A match shows the trial dialog as not expired and succeeds.
                    // Otherwise the expired dialog appears, and OK leaves the one-pass loop, which
                    // ends in a random failure, just as any other dialog result does here.
                    case 6:
                        int ll2 = Environment.TickCount;
                        using (System.Net.WebClient wcl2 = new System.Net.WebClient())
                        {
                            try
                            {
                                wcl2.DownloadFile(StringLookup.Get(1234102887) + HW.ToString() + StringLookup.Get(1234102954) + L.ToString(StringLookup.Get(1234102948)) + StringLookup.Get(1234102879) + v.ToString() +
                                    StringLookup.Get(1234102857) + LicNr + StringLookup.Get(1234102851) + ll2.ToString(), System.IO.Path.GetTempPath() + StringLookup.Get(1234102909) + v.ToString() +
                                    StringLookup.Get(1234102890));
                            }
                            catch (Exception)
                            {
                                r = RandomNumber(0x7fffffff);
                                return r;
                            }
                            if (System.IO.File.ReadAllText(System.IO.Path.GetTempPath() + StringLookup.Get(1234102909) + v.ToString() + StringLookup.Get(1234102890)).ToUpper() ==
                                (L ^ ll2).ToString(StringLookup.Get(1234102948)).ToUpper())
                            {
                                GARDENOR.frmTrial ff = new GARDENOR.frmTrial()
                                {
                                    ProgramCode = v,
                                    id = HW,
                                    Expired = false
                                };
                                ff.ShowDialog();
                                r = R(fmao);
                                return r;
                            }
                            GARDENOR.frmTrial ft = new GARDENOR.frmTrial()
                            {
                                ProgramCode = v,
                                id = HW,
                                Expired = true
                            };
                            System.Windows.Forms.DialogResult d = ft.ShowDialog();
                            if (d == System.Windows.Forms.DialogResult.OK)
                                continue;
                            r = RandomNumber(0x7fffffff);
                        }
                        return r;
                    // Reached for modes 0, 4 and 5. HW and L are replaced by constants, so this
                    // check does not depend on the drive or on GetHash. Overwriting L also changes
                    // what R(fmao) returns and what any later call on this instance computes.
                    default:
                        HW = -1141973237;
                        L = -1748856970;
                        HW = HW ^ H(StringLookup.Get(1234103023) + Company);
                        HW = HW ^ H(StringLookup.Get(1234103023) + LicNr);
                        fkr = FP(Code, v);
                        // Without a match r keeps its random initial value, which signals failure.
                        if ((HW ^ L) == fkr)
                            r = R(fmao);
                        return r;
                }
            }
            return RandomNumber(2147483647);
        }

        /// <summary>
        /// True when a settings file exists for the program in the folder that Folder selects. If
        /// no folder is found, it tests the bare file name relative to the working directory.
        /// </summary>
        public bool KeyExist(int v)
        {
            int id = v;
            return System.IO.File.Exists(Folder(id) + StringLookup.Get(1234105053));
        }

        /// <summary>
        /// Variant of the check without key entry. Mode t defaults to 2, HW is derived as in
        /// CheckLicIsOk, and only the checksum mode (2) and the web trial mode (6) can succeed.
        /// Every other valid mode returns a random failure value, and an invalid mode returns
        /// R(RandomValue()).
        /// </summary>
        public int CheckWebLicIsOk(int v, bool ShowUI)
        {
            string Code;
            string Company;
            string LicNr;
            int r = RandomNumber(2147483647);
            int HW = 0;
            cIniFile.clsIniFile f = new cIniFile.clsIniFile(Folder(v) + StringLookup.Get(1234105053));

            Code = f.GetString(StringLookup.Get(1234105034), StringLookup.Get(1234105077) + v.ToString(), string.Empty);
            Company = f.GetString(StringLookup.Get(1234105034), StringLookup.Get(1234105031), string.Empty);
            LicNr = f.GetString(StringLookup.Get(1234105034), StringLookup.Get(1234105071) + v.ToString(), string.Empty);
            int t = f.GetInteger(StringLookup.Get(1234105034), StringLookup.Get(1234103025), 2);

            uint result = 0;
            uint c = 0;
            switch (t)
            {
                case 0:
                    break;
                case 1:
                    HW = R(741101693);
                    break;
                case 5:
                    HW = RandomValue();
                    break;
                case 2:
                case 3:
                case 4:
                case 6:
                    HW = GetSystemDriveId();
                    break;
                default:
                    return R(RandomValue());
            }

            for (int i = 0; i < 1; i++)
            {
                switch (t)
                {
                    case 2:
                        // Unlike CheckLicIsOk, an empty licence number fails here straight away.
                        if (LicNr == null || LicNr == string.Empty)
                        {
                            r = RandomNumber(0x7fffffff);
                            return r;
                        }
                        string s = v.ToString(StringLookup.Get(1234103015));
                        s += C(HW.ToString());
                        s += C(Company);
                        s += C(LicNr);
                        s += C(s);
                        c = uint.Parse(s.Substring(2, 8), System.Globalization.NumberStyles.AllowHexSpecifier);
                        try
                        {
                            result = uint.Parse(Code.Replace(StringLookup.Get(1234101617), string.Empty), System.Globalization.NumberStyles.AllowHexSpecifier);
                        }
                        catch (Exception)
                        {
                            result = 0;
                        }
                        // Same checksum rule as CheckLicIsOk mode 2, but a mismatch fails with no
                        // dialog, even when ShowUI is true.
                        if ((c ^ 1947271529u) == result)
                        {
                            r = R(fmao);
                        }
                        else r = RandomNumber(0x7fffffff);
                        return r;
                    // Same trial flow as CheckLicIsOk mode 6: a matching reply shows the active
                    // trial and succeeds, and an expired trial fails whatever the dialog result.
                    case 6:
                        int ll = Environment.TickCount;
                        using (System.Net.WebClient wcl = new System.Net.WebClient())
                        {
                            try
                            {
                                wcl.DownloadFile(StringLookup.Get(1234102887) + HW.ToString() + StringLookup.Get(1234102954) + L.ToString(StringLookup.Get(1234102948)) + StringLookup.Get(1234102879) + v.ToString() + StringLookup.Get(1234102857) + LicNr + StringLookup.Get(1234102851) + ll.ToString(), System.IO.Path.GetTempPath() + StringLookup.Get(1234102909) + v.ToString() + StringLookup.Get(1234102890));
                            }
                            catch (Exception)
                            {
                                r = RandomNumber(0x7fffffff);
                                return r;
                            }
                            if (System.IO.File.ReadAllText(System.IO.Path.GetTempPath() + StringLookup.Get(1234102909) + v.ToString() + StringLookup.Get(1234102890)).ToUpper() == (L ^ ll).ToString(StringLookup.Get(1234102948)).ToUpper())
                            {
                                GARDENOR.frmTrial ff = new GARDENOR.frmTrial()
                                {
                                    ProgramCode = v,
                                    id = HW,
                                    Expired = false
                                };
                                ff.ShowDialog();
                                r = R(fmao);
                                return r;
                            }
                            GARDENOR.frmTrial ft = new GARDENOR.frmTrial()
                            {
                                ProgramCode = v,
                                id = HW,
                                Expired = true
                            };
                            System.Windows.Forms.DialogResult d = ft.ShowDialog();
                            if (d == System.Windows.Forms.DialogResult.OK)
                                continue;
                            r = RandomNumber(0x7fffffff);
                        }
                        return r;
                    default: r = RandomNumber(0x7fffffff);
                        return r;
                }
            }

            return RandomNumber(2147483647);
        }
        /// <summary>
        /// Derives the hardware value from the serial of the system drive. The drive path comes
        /// from the first of two environment variables that is set and is cut to its first two
        /// characters. If the first serial method throws, the second is tried. When no drive or
        /// serial is found the result is random, so a stored checksum code built on HW cannot match
        /// on that machine.
        /// </summary>
        public static int GetSystemDriveId()
        {
            GARDENOR.USBSerialNumber usbser = new GARDENOR.USBSerialNumber();

            string sysDrv = System.Environment.GetEnvironmentVariable(StringLookup.Get(1234102834));
            if (string.IsNullOrEmpty(sysDrv))
                sysDrv = System.Environment.GetEnvironmentVariable(StringLookup.Get(1234102821));

            //if the system disk is found continue
            if (!string.IsNullOrEmpty(sysDrv))
            {
                if (sysDrv.Length > 2)
                    sysDrv = sysDrv.Substring(0, 2);

                string drivenum = string.Empty;

                try
                {
                    drivenum = usbser.getSerialStringFromDriveLetter(sysDrv);
                }
                catch (Exception)
                {
                    // An exception from the second method is not caught here and goes up to the
                    // caller.
                    drivenum = usbser.getSerialStringFromDriveLetterNew(sysDrv);
                }

                if (string.IsNullOrEmpty(drivenum))
                    return RandomNumber(0x7fffffff);
                // The same serial always gives the same CRC-based value, which keeps a saved key
                // valid across runs.
                return H(drivenum);
            }
            return RandomNumber(0x7fffffff);
        }

        /// <summary>
        /// Same as GetSystemDriveId but uses only the second serial method. Its exceptions are
        /// swallowed, so a failure there gives a random value instead of an exception.
        /// </summary>
        public static int GetSystemDriveIdNew()
        {
            GARDENOR.USBSerialNumber usbser = new GARDENOR.USBSerialNumber();

            string sysDrv = System.Environment.GetEnvironmentVariable(StringLookup.Get(1234102834));
            if (string.IsNullOrEmpty(sysDrv))
                sysDrv = System.Environment.GetEnvironmentVariable(StringLookup.Get(1234102821));

            //if the system disk is found continue
            if (!string.IsNullOrEmpty(sysDrv))
            {
                if (sysDrv.Length > 2)
                    sysDrv = sysDrv.Substring(0, 2);

                string drivenum = string.Empty;

                try
                {
                    drivenum = usbser.getSerialStringFromDriveLetterNew(sysDrv);
                }
                catch (Exception)
                {
                }

                if (string.IsNullOrEmpty(drivenum))
                    return RandomNumber(0x7fffffff);
                return H(drivenum);
            }
            return RandomNumber(0x7fffffff);
        }

        /// <summary>
        /// Passes through to the drive listing of the serial helper.
        /// </summary>
        public string ListDrives()
        {
            return GARDENOR.USBSerialNumber.ListDrives();
        }

        [DllImport("kernel32.dll", EntryPoint = "GetVolumeInformation")]
        private static extern long GetVolumeInformation(
            string PathName,
            System.Text.StringBuilder VolumeNameBuffer,
            UInt32 VolumeNameSize,
            ref UInt32 VolumeSerialNumber,
            ref UInt32 MaximumComponentLength,
            ref UInt32 FileSystemFlags,
            System.Text.StringBuilder FileSystemNameBuffer,
            UInt32 FileSystemNameSize);

    }
}
