/*
 * Static helpers for file, process, folder, number-parsing and setting-file work, plus survey
 * geometry. The geometry treats Ha as a bearing measured clockwise from north (+Y) and Va as a
 * zenith angle, both in radians. BrgDistCalc turns one such observation into coordinates, and
 * CalculateFreeStation uses it on two observations of known points to solve the station's position
 * and height. The conversion and file helpers catch their exceptions and return a default such as
 * 0, "", false or a given default instead.
 */
using System;
using System.Linq;
using System.IO;
using System.Diagnostics;


namespace Brimeto.Ssi.NewBrimetoFunctions
{
    public class pelritoUtils
    {
        /// <summary>
        /// Radians times this gives degrees, for example π/2 * radtodeg = 90.
        /// </summary>
        public const double radtodeg = 180.0 / Math.PI;

        /// <summary>
        /// One observation of a known point: its coordinates and Ih, plus the measured bearing,
        /// zenith angle and slope distance.
        /// </summary>
        public class StnDetails
        {
            public string sID;
            public double X;
            public double Y;
            public double Z;
            public double Ih;

            public double Ha;
            public double Va;
            public double Sd;
        }

        /// <summary>
        /// Returns true when the file is absent afterwards, including when it never existed; a
        /// failed delete is swallowed and returns false.
        /// </summary>
        public static bool DeleteFile(string sFile)
        {
            if (File.Exists(sFile) == false) return true;

            try { File.Delete(sFile); }
            catch { }

            if (File.Exists(sFile) == false) return true;

            // falhou a apagar!
            return false;
        }



        public static bool StartNewApp(string strEXE, string strArg, bool bWait)
        { 
            ProcessStartInfo oStart = new ProcessStartInfo();
            oStart.FileName = strEXE;
            oStart.Arguments = strArg;

            try
            {
                // When bWait is false, the process is left running and only the handle is
                // disposed.
                using (Process oProcess = Process.Start(oStart))
                {
                    if (bWait == true) oProcess.WaitForExit();
                }
             }

            catch
            {
                return false;
            }
         
            return true;
        }

        public static double GetDist(double x1, double y1, double x2, double y2)
        {
            double dX = x1 - x2;
            double dY = y1 - y2;
        
            return Math.Sqrt((dX * dX) + (dY * dY));
        }

        /// <summary>
        /// Returns a bearing in [0, 2π) clockwise from +Y. For example, (0,0) to (1,1) gives
        /// atan(1) = π/4, and (0,0) to (-1,1) gives 2π - π/4. Equal points return 0, and the axis
        /// cases are handled first so that atan never divides by a zero dY.
        /// </summary>
        public static double GetBearing(double x1, double y1, double x2, double y2)
        {
            double dX = x2 - x1;
            double dY = y2 - y1;

            try
            {
                if (dX == 0)
                {
                    if (dY == 0) return 0;
                    if (dY > 0) return 0;
                    if (dY < 0) return Math.PI;
                }

                if (dY == 0)
                {
                    if (dX > 0) return Math.PI / 2;
                    if (dX < 0) return Math.PI*3/2;
                }

                double dAngle = Math.Abs(Math.Atan(dX / dY));

                if (dX > 0)
                {
                    if (dY < 0) dAngle = Math.PI - dAngle;
                }
                else 
                {
                    if (dY < 0) dAngle = Math.PI + dAngle;
                    if (dY > 0) dAngle = (Math.PI *2) - dAngle;
                }

                return dAngle;
            }

            catch
            {
                return 0;
            }
        
        }

        public static void BrgDistCalc(
         double e1,           //constant 		E coordinates for station1 in metric units
            double n1,           //constant 		N coordinates for station1 in metric units
         double z1,           //constant 		Z coordinates for station1 in metric units
         double radha,        //constant 		Azimuth angle in rads
         double radVa,        //constant 		Vertical angle in rads
         double dSD,          //constant 		Slope Distance in metric units
         ref double nE,       // out 		E coordinates for the target 
         ref double nN,       // out 		N coordinates for the target 
         ref double nZ)       //out 		Z coordinates for the target 
        {
            // rHD is the horizontal distance; with a zenith angle of π/2 it equals dSD and the
            // height does not change.
            double rHD = dSD * Math.Sin(radVa);
            nE = e1 + (Math.Sin(radha) * rHD);
            nN = n1 + (Math.Cos(radha) * rHD);
            nZ = z1 + (dSD * Math.Cos(radVa));
        }

        /// <summary>
        /// Both observations are first placed with the station at the origin. The vector between
        /// them, compared with the vector between their known X/Y values, gives cosd and sind,
        /// which hold rotation and scale together because they are divided by the local squared
        /// length. The station's grid position is where that transform sends the origin. If both
        /// local points coincide, bot is 0 and the results become NaN or infinity. sOcc must be
        /// non-null, because its fields are written in place.
        /// </summary>
        public static void CalculateFreeStation(StnDetails S1, StnDetails S2, ref StnDetails sOcc, ref double dZerr)
        {
            // calc grid base
            // calculate rotation from 0
            double top;
            double Y;
            double X;
            double X2;
            double Y2;
            double dE;
            double dN;
            double dZ;
            double e2;
            double n2;
            double z2;

            e2 = 0;
            n2 = 0;
            z2 = 0;
            dE = 0;
            dN = 0;
            dZ = 0;
            BrgDistCalc(0, 0, 0, S1.Ha, S1.Va, S1.Sd, ref e2, ref n2, ref z2);
            BrgDistCalc(0, 0, 0, S2.Ha, S2.Va, S2.Sd, ref dE, ref dN, ref dZ);

            X = e2 - dE;
            Y = n2 - dN;
            X2 = S1.X - S2.X;
            Y2 = S1.Y - S2.Y;

            top = (X * X2) + (Y * Y2);
            double topy = (Y * X2) - (X * Y2);
            double bot = (X * X) + (Y * Y);

            double cosd = top / bot;
            double sind = topy / bot;

            // translate
            double tx = S1.X - cosd * e2 - sind * n2;
            double ty = S1.Y + sind * e2 - cosd * n2;


            // offset
            double o1 = S1.Z + S1.Ih - Math.Cos(S1.Va) * S1.Sd;
            double o2 = S2.Z + S2.Ih - Math.Cos(S2.Va) * S2.Sd;

            sOcc.X = tx;
            sOcc.Y = ty;

            // Each estimate is weighted by the other point's distance, so the nearer point counts
            // more: with Sd values 10 and 30, wo = 0.75·o1 + 0.25·o2.
            double wo = (o1 * S2.Sd + o2 * S1.Sd) / (S1.Sd + S2.Sd);

            // average points tilt
            double h1 = S1.Z + S1.Ih;
            double h2 = S2.Z + S2.Ih;

            double px = (S1.X + S2.X) / 2;
            double py = (S1.Y + S2.Y) / 2;
            double pz = (h1 + h2) / 2;

            double esd = GetDist(px, py, sOcc.X, sOcc.Y);
            double sos = (wo - pz) / esd;
            double lz = (S1.Z + S2.Z) / 2;
            // Since sos·esd equals wo - pz, err works out to wo - pz + lz, so sOcc.Ih becomes the
            // mean of the two Ih values and Z becomes wo minus that, as long as esd is non-zero.
            double err = sos * esd + lz;

            sOcc.Ih = wo - err;
            sOcc.Z = wo - sOcc.Ih;

            // The disagreement between the two height estimates, usable as a check on the
            // solution.
            dZerr = Math.Abs(o1 - o2);
        }


 
        /// <summary>
        /// Keeps the message loop running during the wait, so UI events, including re-entrant ones,
        /// are handled every 10 ms.
        /// </summary>
        public static void pauseForSecs(double dSecs)
        {
            DateTime dtEnd = DateTime.Now.AddSeconds(dSecs);
            while (DateTime.Now < dtEnd)
            {
                System.Windows.Forms.Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
        }

        public static string GetMyDocsFolder()
        {
            try { return Environment.GetFolderPath(Environment.SpecialFolder.Personal); }
            catch { }

            // Any failure gives an empty string, so the derived folders become root-relative
            // paths.
            return "";
        }

        public static bool isPC()
        {
            OperatingSystem osInfo = System.Environment.OSVersion;
            if (osInfo.Platform == PlatformID.WinCE) return false;
            return true; 
        }

        public static string GetMyDaldarixFolder()
        {
            return GetMyDocsFolder() + @"\K-matic";
        }

        public static string GetTempFolder()
        {
            // On Windows CE a fixed root temp folder is used instead of the documents folder.
            if (isPC() == true) return GetMyDaldarixFolder() + @"\temp";
            return @"\temp";
        }

        public static string GetAppPath()
        {
            string path = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetModules()[0].FullyQualifiedName);
            // Removes backslashes from both ends of the path.
            path = path.Trim("\\".ToCharArray());
            return path;
        }

        /// <summary>
        /// sField must include its quotes when the JSON has them. The leading comma makes the first
        /// key match like the others, so keys must follow a comma with no space, and the value must
        /// be quoted right after the colon. With {"a":"x","b":"yz"} and "b" with quotes, istart
        /// stops at the opening quote and the result is yz. A case-insensitive search is tried
        /// second, and anything not found returns "".
        /// </summary>
        public static string ExtractJSONfield(string sField, string sJSON)
        {
            if (sField == "") return "";

            string sTemp;

            sField = "," + sField + ":";
            sJSON = "," + sJSON.Replace(System.Environment.NewLine, "").Trim("{".ToCharArray());
            int istart = sJSON.IndexOf(sField);
            if (istart == -1) istart = sJSON.ToLower().IndexOf(sField.ToLower());
            if (istart == -1) return "";

            istart += sField.Length;
            int iend = sJSON.IndexOf("\"", istart + 1);
            if (iend == -1) return "";

            sTemp = sJSON.Substring(istart + 1, iend - istart - 1);

            return sTemp;
        }


        /// <summary>
        /// Any parse failure gives 0, so 0 cannot be told apart from a failed parse; the same holds
        /// for ToDecimal and ToInt.
        /// </summary>
        public static double ToDouble(string sField)
        {
            double dReturn = 0;
            try { dReturn = Convert.ToDouble(sField); }
            catch { dReturn = 0; }

            return dReturn;
        }

        public static decimal ToDecimal(string sField)
        {
            decimal dReturn = 0;
            try { dReturn = Convert.ToDecimal(sField); }
            catch { dReturn = 0; }

            return dReturn;
        }

        public static int ToInt(string sField)
        {
            int dReturn = 0;
            try { dReturn = Convert.ToInt32(sField); }
            catch { dReturn = 0; }

            return dReturn;
        }


        /// <summary>
        /// Reads one setting file per name in the Precision folder; a missing or empty file gives
        /// sDefault. SetPrecisionSetting writes the same path and creates the folder first.
        /// </summary>
        public static string GetPrecisionSetting(string sSetting, string sDefault)
        {
            string sPath = pelritoUtils.GetMyDaldarixFolder() + "\\Precision\\";

            sPath += sSetting + ".TXT";

            if (File.Exists(sPath) == false) return sDefault;
            string stemp = File.ReadAllText(sPath);

            if (stemp == "") return sDefault;

            return stemp;
        }

        public static void SetPrecisionSetting(string sSetting, string sValue)
        {
            string sPath = GetMyDaldarixFolder() + "\\Precision";
            Directory.CreateDirectory(sPath);
            sPath += "\\" + sSetting + ".TXT";
            File.WriteAllText(sPath, sValue);
        }

    }
}
