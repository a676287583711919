/*
 * Reads and renews a term license stored on a hardware dongle. Check scans the attached dongles
 * for one whose block 0 starts with a fixed text, and keeps that dongle's hardware id in hid and
 * its block 3 text in license. CheckTerm reads the expiry date at the start of license and, when
 * none is set, it has passed or it is within DGLMaxTerm days, offers renewal through termUpdate.
 * termUpdate decrypts a typed key against hid, computes a new expiry, writes it to block 3 and
 * calls Check again so the fields match the dongle. Check must run first, because the other
 * methods read hid and license, and getDongleMsg turns their result codes into messages.
 */
using System;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace DongleIF
{
    public class RY2
    {
        /// <summary>
        /// A block 3 text starting with this prefix means no expiry date has been written yet;
        /// CheckTerm then goes straight to renewal and termUpdate starts the term from today.
        /// </summary>
        public static readonly string strwr2 = "------";
        /// <summary>
        /// Hardware id filled in by RY2_Open through its ref argument; Check resets it to 0 when a
        /// dongle does not match, and termUpdate compares the id inside a key against it.
        /// </summary>
        public uint hid;
        /// <summary>
        /// Text of block 3 from the matched dongle. Its first 10 characters are the expiry date,
        /// character 10 is a comma and characters 11 to 20 are the issue date of the last key
        /// written.
        /// </summary>
        public string license;
        /// <summary>
        /// Number of dongles found by the last Check that found at least one.
        /// </summary>
        public int dCount;
        /// <summary>
        /// Days before expiry from which CheckTerm warns and termUpdate allows renewal.
        /// </summary>
        public int DGLMaxTerm;
        /// <summary>
        /// Passed to every RY2_Open call, reinterpreted bit for bit as uint.
        /// </summary>
        private const int V = -1005384535;
        public int checkDngStatus { get; set; }
        public RY2()
        {
            this.checkDngStatus = 0;
            this.hid = 0;
            this.license = "";
            this.dCount = 0;
            this.DGLMaxTerm = 30;
        }
        /// <summary>
        /// Returns true when an attached dongle opens and its block 0 starts with keyMsg, leaving
        /// that dongle's hid and license in the fields. Dongles are tried by 1-based index; on a
        /// mismatch the fields are cleared and ret becomes -1, so if none matches the method
        /// returns false. With no dongle found, the fields keep their earlier values.
        /// </summary>
        public Boolean Check()
        {
            int cnt;
            int ret = 0;
            byte[] buf = new byte[1000];
            int handle;

            byte[] buf4 = new byte[512];
            byte[] buf3 = new byte[512];
            byte[] buf2 = new byte[512];
            byte[] buf1 = new byte[512];
            byte[] buf0 = new byte[512];
            String keyMsg = "SELVOLIA TECH,TOKYO,JAPAN,ZERO,SpatialElectromagneticFieldVisualizationSystem";
            Rockey2Class.Rockey2 dongle = new Rockey2Class.Rockey2();

            cnt = dongle.RY2_Find();
            if (cnt >= 1)
            {
                dCount = cnt;
                hid = 0;
                license = "";
                for (int i = 0; i < cnt; i++)
                {
                    handle = dongle.RY2_Open(i + 1, unchecked((uint)V), ref hid);
                    if (handle >= 0)
                    {
                        ret = dongle.RY2_Read(handle, 4, buf4);
                        ret = dongle.RY2_Read(handle, 3, buf3);
                        if (ret >= 0)
                        {
                            // ASCII decoding keeps all 512 bytes, so license is 512 characters
                            // long and the fixed-position Substring calls elsewhere stay inside
                            // it.
                            license = System.Text.Encoding.ASCII.GetString(buf3);
                        }
                        ret = dongle.RY2_Read(handle, 2, buf2);
                        ret = dongle.RY2_Read(handle, 1, buf1);
                        ret = dongle.RY2_Read(handle, 0, buf0);
                        if (ret >= 0)
                        {
                            String s = System.Text.Encoding.ASCII.GetString(buf0);
                            int n = keyMsg.Length;
                            // buf0 decodes to 512 characters, so a prefix of keyMsg's length can
                            // be taken.
                            if (s.Substring(0, n).Equals(keyMsg))
                            {
                                // Breaking here leaves ret at the non-negative result of the block
                                // 0 read, which makes the method return true.
                                break;
                            }
                        }
                        ret = -1;
                    }
                    else
                    {
                        ret = -1;
                    }
                    // Reached only when this dongle did not match, so its id and license do not
                    // carry into the next try or the result.
                    hid = 0;
                    license = "";
                }
                if (ret < 0)
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }

            return false;
        }
        /// <summary>
        /// Returns true when the license may be used: its date is more than DGLMaxTerm days away,
        /// the user declined a near-end renewal, or a renewal succeeded. Only codes 0 and 7 count
        /// as success, and an exception from a malformed license returns false without a message.
        /// </summary>
        public Boolean CheckTerm()
        {
            int ret = 0;
            try
            {
                // With no date set, the user goes straight to the key prompt; a failed renewal
                // returns false.
                if (strwr2.Equals(license.Substring(0, strwr2.Length)))
                {
                    ret = termUpdate();
                    if (ret > 0)
                    {
                        MessageBox.Show(getDongleMsg(ret), "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    }
                    else
                    {
                        ret = 7;
                        MessageBox.Show(getDongleMsg(ret), "OK", MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
                    }
                }
                else
                {
                    ret = 9;
                    DateTime dL = DateTime.Parse(license.Substring(0, 10));
                    DateTime dT = DateTime.Now;

                    // TimeSpan.Days truncates toward zero, so an expiry at midnight today checked
                    // at 14:00 gives -14 hours, Days 0, and lands in the near-end branch rather
                    // than the expired one.
                    TimeSpan ts = dL - dT;

                    if (ts.Days < 0)
                    {
                        if (MessageBox.Show(getDongleMsg(1), "Error", MessageBoxButtons.YesNo, MessageBoxIcon.Hand) == DialogResult.Yes)
                        {
                            ret = termUpdate();

                            if (ret > 0)
                            {
                                MessageBox.Show(getDongleMsg(ret), "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                            }
                            else
                            {
                                ret = 7;
                                MessageBox.Show(getDongleMsg(ret), "OK", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            }
                        }
                        else
                        {
                            // Declining renewal of an expired license gives 6, which makes the
                            // method return false.
                            ret = 6;
                        }
                    }
                    else if (ts.Days <= DGLMaxTerm)
                    {
                        if (MessageBox.Show(getDongleMsg(2), "Warnning", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.Yes)
                        {
                            ret = termUpdate();

                            // A successful renewal here shows no message and leaves ret at 0, so
                            // the method still returns true.
                            if (ret > 0)
                            {
                                MessageBox.Show(getDongleMsg(ret), "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                            }
                        }
                        else
                        {
                            ret = 0;
                        }
                    }
                    else
                    {
                        ret = 0;
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }
            if (ret == 0 || ret == 7)
            {
                return true;
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// Prompts for a key, checks it against the single attached dongle and writes the new
        /// expiry to block 3. Returns 0 on success, otherwise a code: 20 unless exactly one dongle
        /// is found, 6 for empty input, 99 if decryption gives null, 4 for an id mismatch, 10 or 11
        /// for a wrong key type or term, 98 for a key not newer than the last one, 5 for renewing
        /// too early, 9 for any exception.
        /// </summary>
        public int termUpdate()
        {
            int ret = 0;
            try
            {
                Rockey2Class.Rockey2 dongle = new Rockey2Class.Rockey2();

                if (dongle.RY2_Find() != 1)
                {
                    ret = 20;
                }
                else
                {
                    // InputBox returns an empty string on cancel, so cancelling and entering
                    // nothing both give 6.
                    String req = Interaction.InputBox(getDongleMsg(3), "Input", "",100,100);
                    if (req == "")
                    {
                        ret = 6;
                    }
                    else
                    {
                        // Shadows the field of the same name; this.license below refers to the
                        // text read from the dongle.
                        String license;
                        // InfoSet receives hid before decryption, and characters 1 to 8 of the
                        // decrypted text, read as hexadecimal, must then equal hid.
                        EncryptionHelper.InfoSet(hid.ToString());
                        license = EncryptionHelper.DecryptString(req);
                        if (license == null)
                        { 
                            ret = 99;
                        }
                        else if (Convert.ToUInt32(license.Substring(1, 8), 16) != hid)
                        {
                            ret = 4;
                        }
                        else if (license.Substring(0, 1) != "0")
                        {
                            ret = 10;
                        }
                        else
                        {
                            // Character 9 selects the term: 0 adds one year, 1 adds six months.
                            String tarm = license.Substring(9, 1);
                            if (tarm == "0" || tarm == "1")
                            {
                                // Character 12 holds the month as one character, with A, B and C
                                // for 10 to 12; for example 7 becomes 07 and B becomes 11.
                                String lenY = license.Substring(12, 1);
                                switch (lenY)
                                {
                                    case "A":
                                        lenY = "10";
                                        break;
                                    case "B":
                                        lenY = "11";
                                        break;
                                    case "C":
                                        lenY = "12";
                                        break;
                                    default:
                                        lenY = "0" + lenY;
                                        break;
                                }
                                // Builds the key's issue date from a comma, century 20, characters
                                // 10 and 11 as year, the month, and characters 13 and 14 as day;
                                // the leading comma lets it follow the expiry date directly when
                                // block 3 is written.
                                String lenD = ",20" + license.Substring(10, 2) + "/" + lenY + "/" + license.Substring(13, 2) ;
                                DateTime dT = DateTime.Now;
                                DateTime dLic = dT;
                                if (strwr2.Equals(this.license.Substring(0, strwr2.Length)))
                                {
                                    dLic = dT;
                                }
                                else
                                {
                                    // Characters 11 to 20 of the stored text are the issue date of
                                    // the last key written.
                                    DateTime dE = DateTime.Parse(this.license.Substring(11, 10));
                                    TimeSpan ets = DateTime.Parse(lenD) - dE;
                                    // A key whose issue date is not later than the stored one is
                                    // refused with 98; after a write the stored date equals this
                                    // key's date, so entering the same key again gives 0 days and
                                    // fails.
                                    if (ets.Days <= 0)
                                    {
                                        ret = 98;
                                    }
                                    else
                                    {
                                        dLic = DateTime.Parse(this.license.Substring(0, 10));
                                        TimeSpan ts = dLic - dT;

                                        // Renewal is allowed only within DGLMaxTerm days of
                                        // expiry, else 5; an unexpired license is extended from
                                        // its current expiry, an expired one from today.
                                        if (ts.Days <= DGLMaxTerm)
                                        {
                                            if (ts.Days < 0)
                                            {
                                                dLic = dT;
                                            }
                                        }
                                        else
                                        {
                                            ret = 5;
                                        }
                                    }
                                }
                                if(ret == 0)
                                {
                                    switch (tarm)
                                    {
                                        case "0":
                                            dLic = dLic.AddYears(1);
                                            break;
                                        case "1":
                                            dLic = dLic.AddMonths(6);
                                            break;
                                        default:
                                            ret = 10;
                                            break;
                                    }

                                    // Forms the new block 3 text: 10 characters of expiry date
                                    // plus the 11-character comma and issue date, 21 in all,
                                    // matching the positions CheckTerm and this method read.
                                    String ul = dLic.Year.ToString("0000") + "/" + dLic.Month.ToString("00") + "/" + dLic.Day.ToString("00") + lenD;
                                    try
                                    {
                                        int i;
                                        byte[] buf4 = new byte[512];
                                        // Opens dongle index 1, the only one present since Find
                                        // returned exactly 1.
                                        int handle = dongle.RY2_Open(1, unchecked((uint)V), ref hid);
                                        byte[] buf = System.Text.Encoding.GetEncoding("ASCII").GetBytes(ul);
                                        i = dongle.RY2_Write(handle, 3, buf);
                                        i = dongle.RY2_Close(handle);
                                        // Re-reading refreshes hid and license, so a later
                                        // CheckTerm sees the new expiry.
                                        Check();
                                    }
                                    catch (Exception)
                                    {
                                        ret = 9;
                                    }
                                }
                            }
                            else
                            {
                                ret = 11;
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                ret = 9;

            }
            return ret;

        }
        /// <summary>
        /// Maps a result code to a resource message and appends the code, so code 20 gives the
        /// multiple-dongle text followed by ( #20 ). Codes without a case, such as 10, 11, 98 and
        /// 99, get the default message.
        /// </summary>
        String getDongleMsg(int no)
        {
            String msg;
            switch (no)
            {
                case 0:
                    msg = "";
                    break;
                case 1:
                    msg = CYDEVIK.Properties.Resources.DongleAskLicense;
                    break;
                case 2:
                    msg = CYDEVIK.Properties.Resources.DongleAskLicenseNearEnd;
                    break;
                case 3:
                    msg = CYDEVIK.Properties.Resources.DongleReqNewLicenseKey;
                    break;
                case 4:
                    msg = CYDEVIK.Properties.Resources.DongleWarnningHWID;
                    break;
                case 5:
                    msg = CYDEVIK.Properties.Resources.DongleWarningReNewalTerm;
                    break;
                case 6:
                    msg = CYDEVIK.Properties.Resources.DongleErrorReNewalTerm;
                    break;
                case 7:
                    msg = CYDEVIK.Properties.Resources.DongleSuccessReNewal;
                    break;
                case 8:
                    msg = CYDEVIK.Properties.Resources.DongleAskNewLicenseReq;
                    break;
                case 9:
                    msg = CYDEVIK.Properties.Resources.DongleErrorFormat;
                    break;
                case 20:
                    msg = CYDEVIK.Properties.Resources.DongleErrorMultipleDongle;
                    break;
                default:
                    msg = CYDEVIK.Properties.Resources.DongleErrorDefault;
                    break;
            }
            msg = msg + " ( #" + no.ToString() + " )";
            return msg;
        }
    }

}
