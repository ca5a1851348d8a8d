/*
 * Wraps a native LightScribe print library whose path is read from the registry. The library is
 * loaded on first use and its exported functions are called through delegates. GetDllPath finds
 * the library, the LightScribeDll property loads and caches its handle, and each public member
 * looks up a named export with GetProcAddress and turns it into a delegate. GenerateDiscImage
 * draws a 640x640 label bitmap and saves it as a temporary BMP, and that path can be passed to
 * ShowPrintOptions or ShowPrintProgress. The drive and print members catch exceptions and return
 * false or -1 instead of throwing.
 */
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.IO;

namespace Syrivik.Drawing.Printing
{
    public class LightScribe
    {
        [DllImport("kernel32.dll", CallingConvention = CallingConvention.StdCall)]
        static extern IntPtr LoadLibraryEx(string lpFileName, IntPtr hFile, LoadLibraryFlags dwFlags);

        [DllImport("kernel32", SetLastError = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.StdCall)]
        static extern IntPtr GetProcAddress(IntPtr hModule, string procName);


        private enum LoadLibraryFlags : uint
        {
            DONT_RESOLVE_DLL_REFERENCES = 0x00000001,
            LOAD_IGNORE_CODE_AUTHZ_LEVEL = 0x00000010,
            LOAD_LIBRARY_AS_DATAFILE = 0x00000002,
            LOAD_LIBRARY_AS_DATAFILE_EXCLUSIVE = 0x00000040,
            LOAD_LIBRARY_AS_IMAGE_RESOURCE = 0x00000020,
            LOAD_WITH_ALTERED_SEARCH_PATH = 0x00000008
        }

        /// <summary>
        /// Holds the cached module handle. It stays IntPtr.Zero after a failed load, so the next
        /// access tries to load the library again.
        /// </summary>
        private static IntPtr m_LightScribeDll = IntPtr.Zero;

        private static IntPtr LightScribeDll
        {
            get
            {
                if (m_LightScribeDll == IntPtr.Zero)
                {
                    string DllPath = GetDllPath();

                    // An empty path means the registry key or value is absent. The property
                    // returns Zero without caching anything, so later accesses check the registry
                    // again.
                    if (DllPath == String.Empty)
                        return IntPtr.Zero;

                    try
                    {
                        // With an absolute path, this flag makes Windows resolve the library's own
                        // dependencies from the library's folder.
                        m_LightScribeDll = LoadLibraryEx(DllPath, IntPtr.Zero, LoadLibraryFlags.LOAD_WITH_ALTERED_SEARCH_PATH);
                    }
                    catch (ApplicationException)
                    {
                        return IntPtr.Zero;
                    }
                    
                }

                return m_LightScribeDll;        
            }
        }

        /// <summary>
        /// Check if lightscribe drive is ready to be used
        /// </summary>
        public static bool HasLightScribeDrive
        {
            get
            {
                try
                {
                    bool haveDrive = false;

                    // Any exception along the way is turned into false by the catch below, so a
                    // missing library or export does not surface as an error.
                    IntPtr coreMethodAddr = GetProcAddress(LightScribeDll, "have_lightscribe_drive");
                    have_lightscribe_drive coreMethod = (have_lightscribe_drive)Marshal.GetDelegateForFunctionPointer(coreMethodAddr, typeof(have_lightscribe_drive));

                    // The native function returns 0 on success and writes the answer through the
                    // ref argument. Any nonzero status yields false, whatever was written to
                    // haveDrive.
                    if (coreMethod(ref haveDrive) == 0)
                        return haveDrive;

                    return false;
                }
                catch (Exception)
                {
                    return false;
                }
            }
        }
        
        private static string GetDllPath()
        {
            Microsoft.Win32.RegistryKey swLightScribe = Microsoft.Win32.Registry.LocalMachine;
            // OpenSubKey returns null when the key does not exist.
            swLightScribe = swLightScribe.OpenSubKey(@"Software\LightScribe");
            if (swLightScribe == null)
                return String.Empty;

            // The default of String.Empty covers a missing value.
            return swLightScribe.GetValue("LSPrintAPI", String.Empty) as string;

        }


        /// <summary>
        /// ShowPrintProgress sends the lowercased member name ("best", "normal", "draft") to the
        /// library, not the numeric value.
        /// </summary>
        public enum ContrastLevel
        {
            Best = 0,
            Normal = 1,
            Draft = 2
        }

        #region Help LightScribe Lib


        /// <summary>
        /// Each delegate receives a pointer to an unmanaged UTF-16 string of command-line style
        /// arguments.
        /// </summary>
        private delegate int launchPrintOptions(IntPtr args);
        private delegate int launchPrint(IntPtr args);
        private delegate int have_lightscribe_drive(ref bool rHaveDrive);


        public static string GenerateDiscImage(string title, string imagePath, int discNumber)
        {
            // The optional background image is stretched to fill the whole 640x640 canvas.
            Image imgs = new Bitmap(640, 640);

            using (Graphics gs = Graphics.FromImage(imgs))
            {
                gs.Clear(Color.White);

                if (!string.IsNullOrEmpty(imagePath) && File.Exists(imagePath))
                {
                    // The file stays locked while the Image is open, so it is disposed right after
                    // drawing.
                    Image img = Image.FromFile(imagePath);
                    gs.DrawImage(img, new Rectangle(0, 0, imgs.Width, imgs.Height));
                    img.Dispose();
                }

                if (discNumber > 0)
                {
                    // For example, title "Backup" with discNumber 2 becomes "Backup (#2)". A null
                    // title becomes " (#2)".
                    title += String.Format(" (#{0})", discNumber);
                }

                if (!String.IsNullOrEmpty(title))
                {
                    Font fontTitle = new Font("Verdana", 25, FontStyle.Bold);
                    SizeF titleSize = gs.MeasureString(title, fontTitle);
                    // The title box starts at 75% of the height, which is y = 480. It is centred
                    // horizontally: for text 200 px wide, x = (640 - 200) / 2 = 220.
                    float yTitle = imgs.Height * 0.75f;
                    float xTitle = (imgs.Width - titleSize.Width) / 2;

                    // The white fill and the 4 px black border keep the text readable over the
                    // background image.
                    gs.FillRectangle(Brushes.White, xTitle, yTitle, titleSize.Width, titleSize.Height);

                    using (Pen pn = new Pen(Color.Black, 4))
                        gs.DrawRectangle(pn, xTitle, yTitle, titleSize.Width, titleSize.Height);

                    gs.DrawString(title, fontTitle, Brushes.Black, new PointF(xTitle, yTitle));
                }
            }

            // The caller owns the returned file and can ask the print dialogs to delete it through
            // their deleteFile flag.
            string tmpPath = Path.GetTempFileName() + ".bmp";
            imgs.Save(tmpPath, ImageFormat.Bmp);


            return tmpPath;
        }


        /// <summary>
        /// Show system printing options
        /// </summary>
        /// <param name="fileName">Image file path</param>
        /// <param name="deleteFile">True to automatically delete image file after printing</param>
        /// <returns>Dialog result, -1 on error</returns>
        public static int ShowPrintOptions(string fileName, bool deleteFile)
        {
            try
            {
                // The starting value is overwritten by the native call. Any exception returns -1
                // instead.
                int returnValue = 10;

                IntPtr coreMethodAddr = GetProcAddress(LightScribeDll, "launch_print_options_dialog");
                launchPrintOptions coreMethod = (launchPrintOptions)Marshal.GetDelegateForFunctionPointer(coreMethodAddr, typeof(launchPrintOptions));

                // For fileName C:\t\a.bmp with deleteFile set to true, the arguments become:
                // --filename "C:\t\a.bmp" --deleteImageFile 1.
                string args = String.Format("--filename \"{0}\"", fileName);
                if (deleteFile)
                {
                    args += " --deleteImageFile 1";
                }

                // This copy is unmanaged, so the finally block frees it even if the native call
                // throws.
                IntPtr argsPtr = Marshal.StringToHGlobalUni(args);
                try
                {
                    returnValue = coreMethod(argsPtr);
                }
                finally
                {
                    Marshal.FreeHGlobal(argsPtr);
                }

                return returnValue;
            }
            catch (Exception)
            {
                return -1;
            }
        }


        public static int ShowPrintProgress(string fileName, int index, string driveDisplayName, string driveLetter,
            LightScribe.ContrastLevel quality, bool deleteFile)
        {
            try
            {
                IntPtr coreMethodAddr = GetProcAddress(LightScribeDll, "launch_printing_dialog");
                launchPrint coreMethod = (launchPrint)Marshal.GetDelegateForFunctionPointer(coreMethodAddr, typeof(launchPrint));

                Dictionary<string, object> dicParam = new Dictionary<string, object>();
                dicParam["filename"] = fileName;
                dicParam["index"] = index;
                dicParam["name"] = driveDisplayName;
                dicParam["path"] = driveLetter;
                // For example, ContrastLevel.Best is sent as "best".
                dicParam["quality"] = quality.ToString().ToLower();
                if (deleteFile)
                    dicParam["deleteImageFile"] = "1";


                string launchString = "";
                // Each entry adds a space, two dashes, the key and the quoted value. For example,
                // index 0 adds --index "0", so the whole string begins with a space.
                foreach (KeyValuePair<string, object> param in dicParam)
                {
                    launchString += " --" + param.Key + " \"" + param.Value.ToString() + "\"";
                }

                IntPtr argsPtr = Marshal.StringToHGlobalUni(launchString);
                int returnValue;

                try
                {
                    returnValue = coreMethod(argsPtr);
                }
                finally
                {
                    Marshal.FreeHGlobal(argsPtr);
                }

                return returnValue;
            }
            catch (Exception)
            {
                return -1;
            }
        }

        

        #endregion



        /// <summary>
        /// is LightScribe supported (print library loaded)
        /// </summary>
        public static bool IsSupported
        {
            get
            {
                // Reading this property triggers the load attempt if the library is not already
                // loaded.
                return (LightScribeDll != IntPtr.Zero);
            }
        }
    }
}
