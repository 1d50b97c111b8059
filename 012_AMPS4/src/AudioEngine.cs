using System;
using System.IO;




using System.Runtime.CompilerServices;

using System.Runtime.InteropServices;

using System.Windows.Forms;

using Microsoft.VisualBasic;

using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    [StandardModule()]
    public static class AudioEngine
    {
        // The audio playback engines the player works with.

        // "ABX" is the DirectSound engine. "ABX5" is the WASAPI engine, which is
        // loaded straight from the abx5 folder rather than as a registered COM server.

        public const string EngineAbx = "ABX";

        public const string EngineAbx5 = "ABX5";

        private const int LOAD_WITH_ALTERED_SEARCH_PATH = 8;

        public static TalsaLio.AbxAudio ABAX2 = null;

        // The audio engine this run is in fact using: ABX, ABX5, or empty before
        // one has been created.

        public static string Active { get; set; }

        = "";

        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        private delegate int DllGetClassObjectFn(ref Guid clsid, ref Guid iid, ref IntPtr ppv);


        // What the user asked to be played through: ABX or ABX5, from the registry.

        public static string Requested()
        {
            string engine = modReg.ReadSetting("Options", "AudioEngine", EngineAbx);
            // Any stored value other than ABX5, in any letter case, counts as ABX, so a missing or
            // unknown setting falls back to DirectSound.
            return string.Equals(engine, EngineAbx5, StringComparison.OrdinalIgnoreCase) ? EngineAbx5 : EngineAbx;
        }

        public static void SetRequested(string engine)
        {
            // Only the exact constant EngineAbx5 is stored as ABX5; any other string is written as
            // ABX.
            modReg.WriteSetting("Options", "AudioEngine", engine == EngineAbx5 ? EngineAbx5 : EngineAbx);
        }

        private static readonly Guid AbxClsid = new Guid("AB5DC274-FB6E-4A89-D4BA-6CBE9F257A38");

        private static readonly Guid Abx5Clsid = new Guid("6BEF58BD-C379-4D9E-B51B-1E3AE5E1E3DE");

        [DllImport("kernel32", CharSet = CharSet.Unicode, SetLastError = true)]
        private static extern IntPtr LoadLibraryExW(string path, IntPtr file, int flags);

        [DllImport("kernel32", CharSet = CharSet.Ansi, BestFitMapping = false, SetLastError = true)]
        private static extern IntPtr GetProcAddress(IntPtr hModule, string name);


        // The DLL lives in the abx5 folder under the application's folder.

        public static string Abx5Path()
        {
            return Path.Combine(Application.StartupPath, "abx5", "ABX5.dll");
        }

        // Whether the user wants ABX5 to open its device in exclusive mode.

        public static bool ExclusiveRequested()
        {
            string mode = modReg.ReadSetting("Options", "AudioOutputMode", "Shared");
            return string.Equals(mode, "Exclusive", StringComparison.OrdinalIgnoreCase);
        }

        public static void SetExclusiveRequested(bool exclusive)
        {
            modReg.WriteSetting("Options", "AudioOutputMode", exclusive ? "Exclusive" : "Shared");
        }

        // The output flags for the chosen mode: none when shared, and none on ABX.

        public static int OutputFlags()
        {
            // Exclusive output is only asked for when ABX5 is the engine actually running, because
            // a stored Exclusive choice does not apply to ABX.
            return Active == EngineAbx5 && ExclusiveRequested() ? Abx5OutputExclusive : 0;
        }
        public const int Abx5OutputExclusive = 0x10000000;


        // The ABX5 interface that reports on the engine.

        [ComImport()]
        [Guid("6D5A0697-F4E1-45A1-B612-E38E3C432CFF")]
        [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
        private interface IAbxAudio5
        {
            string GetEngineName();

            string GetEngineStats();
        }


        // The mode ABX5 opened its device in, with the output format it reports;
        // empty when not known or not initialised.

        public static string OpenedMode(ref string format)
        {
            format = "";
            if (Active != EngineAbx5 || ABAX2 == null)
            {
                return "";
            }

            try
            {
                // A cast to a COM interface runs QueryInterface, which returns null here rather
                // than throwing when the object is not ABX5.
                IAbxAudio5 engine = ABAX2 as IAbxAudio5;
                if (engine == null)
                {
                    return "";
                }

                string mode = "";
                // The stats come as key=value pairs split on semicolons; pairs with no '=' or with
                // an empty key are skipped, and unknown keys are ignored.
                foreach (string pair in (engine.GetEngineStats() ?? "").Split(';'))
                {
                    int eq = pair.IndexOf('=');
                    if (eq <= 0)
                    {
                        continue;
                    }
                    switch (pair.Substring(0, eq))
                    {
                        case "mode":
                            mode = pair.Substring(eq + 1);
                            break;
                        case "output":
                            format = pair.Substring(eq + 1);
                            break;
                        // init=0 means the device has not been initialised, so any mode or format
                        // already read is not trusted and empty is returned; format may still hold
                        // a value read before it.
                        case "init":
                            if (pair.Substring(eq + 1) == "0")
                            {
                                return "";
                            }
                            break;
                    }
                }
                return mode;
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Details);
                return "";
            }
        }

        // A description of the present engine, and for ABX5 the way the device
        // was opened.

        public static string Describe()
        {
            if (Active != EngineAbx5)
            {
                // Empty before any engine has been created.
                return string.IsNullOrEmpty(Active) ? "" : "ABX (DirectSound)";
            }

            string format = "";
            string mode = OpenedMode(ref format);
            if (string.IsNullOrEmpty(mode))
            {
                return "ABX5 (WASAPI)";
            }

            // When the reported format already begins with the mode, for example mode "exclusive"
            // and format "exclusive 48000 Hz", the format is shown alone so the word is not
            // repeated; otherwise it reads "ABX5 shared, " followed by the format.
            string name = "ABX5 " + (format.StartsWith(mode, StringComparison.OrdinalIgnoreCase) ? format : mode + (string.IsNullOrEmpty(format) ? "" : ", " + format));

            // The exclusive choice was stored, but the device opened in some other mode, so the
            // difference is explained to the user.
            if (ExclusiveRequested() && mode != "exclusive")
            {
                name += " (exclusive was chosen: another program has the device, or Windows doesn't allow exclusive control)";
            }

            return name;
        }

        // The Options setting the chosen device is kept in: one per engine.

        public static string DeviceSettingName()
        {
            // Each engine keeps its own device setting, so switching engines does not reuse a
            // device name meant for the other one.
            return Active == EngineAbx5 ? "AudioDeviceABX5" : "AudioDevice";
        }


        // An instance of the Requested engine; ABX5 is loaded straight from its
        // folder, and ABX is used when that fails.

        // Active and FallbackReason record whichever it ended as.

        public static string FallbackReason { get; set; }

        = "";

        public static TalsaLio.AbxAudio Create()
        {
            // Cleared on every call so a reason from an earlier failed attempt does not remain
            // once ABX5 loads.
            FallbackReason = "";
            if (Requested() == EngineAbx5)
            {
                try
                {
                    TalsaLio.AbxAudio created = CreateAbx5();
                    // Active is set only after CreateAbx5 returns, so a failed ABX5 attempt never
                    // leaves it reading ABX5.
                    Active = EngineAbx5;
                    AppState.Log("Audio engine: ABX5 (" + Abx5Path() + ")", AppState.LogLevels.Minimal);
                    return created;
                }
                catch (Exception ex)
                {
                    FallbackReason = ex.Message;
                    AppState.Log("ABX5 failed to load, using ABX: " + ex.Message, AppState.LogLevels.Details);
                }
            }

            // Reached when ABX was asked for or when ABX5 threw; a failure here is not caught, so
            // Create throws only when ABX itself cannot be made.
            TalsaLio.AbxAudio created2 = (TalsaLio.AbxAudio)Microsoft.VisualBasic.Interaction.CreateObject("TalsaLio.AbxAudio");
            Active = EngineAbx;
            return created2;
        }


        // The object in the loaded DLL: its class factory is gotten from
        // DllGetClassObject, and IClassFactory.CreateInstance is called on it.

        private static TalsaLio.AbxAudio CreateAbx5()
        {
            string path = Abx5Path();
            if (!File.Exists(path))
            {
                throw new FileNotFoundException("ABX5.dll is not in the abx5 folder.", path);
            }

            // Flag 8 makes Windows look for ABX5.dll's own dependencies in the abx5 folder first,
            // so copies of them beside the program are not picked up instead.
            IntPtr module = LoadLibraryExW(path, IntPtr.Zero, LOAD_WITH_ALTERED_SEARCH_PATH);
            if (module == IntPtr.Zero)
            {
                throw new InvalidOperationException("ABX5.dll could not be loaded (error " + Marshal.GetLastWin32Error() + ").");
            }

            IntPtr proc = GetProcAddress(module, "DllGetClassObject");
            if (proc == IntPtr.Zero)
            {
                throw new InvalidOperationException("ABX5.dll has no DllGetClassObject.");
            }

            DllGetClassObjectFn dllGetClassObject = (DllGetClassObjectFn)Marshal.GetDelegateForFunctionPointer(proc, typeof(DllGetClassObjectFn));

            Guid clsid = Abx5Clsid;
            Guid iidFactory = typeof(IClassFactory).GUID;
            IntPtr pFactory = IntPtr.Zero;
            // A nonzero HRESULT here means no factory pointer was produced, so it must throw
            // before pFactory is used.
            int hr = dllGetClassObject(ref clsid, ref iidFactory, ref pFactory);
            if (hr != 0)
            {
                Marshal.ThrowExceptionForHR(hr);
            }

            IClassFactory factory = (IClassFactory)Marshal.GetObjectForIUnknown(pFactory);
            // GetObjectForIUnknown holds its own reference through the runtime wrapper, so the
            // reference DllGetClassObject handed back is released here; skipping this would keep
            // the factory alive for the life of the process.
            Marshal.Release(pFactory);

            Guid iidUnknown = new Guid("00000000-0000-0000-C000-000000000046");
            object created = null;
            hr = factory.CreateInstance(null, ref iidUnknown, ref created);
            // CreateInstance is PreserveSig, so a licence failure comes back as this HRESULT
            // rather than an exception and gets its own message before the general check.
            if (hr == unchecked((int)0x80040112)) // CLASS_E_NOTLICENSED
            {
                throw new InvalidOperationException("ABX5 is not licensed: abx.lic is missing from the abx5 folder.");
            }

            if (hr != 0)
            {
                Marshal.ThrowExceptionForHR(hr);
            }

            return (TalsaLio.AbxAudio)created;
        }


        [ComImport()]
        [Guid("00000001-0000-0000-C000-000000000046")]
        [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
        private interface IClassFactory
        {
            [PreserveSig()]
            [MethodImpl(MethodImplOptions.PreserveSig)]
            int CreateInstance([MarshalAs(UnmanagedType.IUnknown)] object outer, ref Guid iid, [MarshalAs(UnmanagedType.IUnknown)] ref object obj);

            [PreserveSig()]
            [MethodImpl(MethodImplOptions.PreserveSig)]
            int LockServer([MarshalAs(UnmanagedType.Bool)] bool @lock);
        }
    }
}
