// Stand-in for Managed DirectX's DirectInput.
// Keyboard: the keys down on the X display the program runs on (libX11's XQueryKeymap), mapped
// from X key codes to DirectInput key codes, whichever window has the focus.
// Joysticks: virtual, read from a text file (path in DIRECTX_JOYSTICKS, default joysticks.txt in
// the working directory), one joystick a line: name;X;Y;Z;Rx;Ry;Rz;buttons, with the axes as raw
// positions 0..65535 and the buttons as a row of 0/1, e.g. "Joystick;32767;32767;32767;32767;32767;32767;0000".
// The file is re-read at each poll; a joystick gone from it is lost, as an unplugged device is.
// Lines of the same name are devices of one product: a device is opened by its instance GUID.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;

namespace Microsoft.DirectX.DirectInput
{
    /// <summary>DirectInput's key codes (DIK values) for a standard PC keyboard.</summary>
    public enum Key
    {
        Escape = 0x01, D1 = 0x02, D2 = 0x03, D3 = 0x04, D4 = 0x05, D5 = 0x06, D6 = 0x07, D7 = 0x08,
        D8 = 0x09, D9 = 0x0A, D0 = 0x0B, Minus = 0x0C, Equals = 0x0D, BackSpace = 0x0E, Tab = 0x0F,
        Q = 0x10, W = 0x11, E = 0x12, R = 0x13, T = 0x14, Y = 0x15, U = 0x16, I = 0x17, O = 0x18,
        P = 0x19, LeftBracket = 0x1A, RightBracket = 0x1B, Return = 0x1C, LeftControl = 0x1D,
        A = 0x1E, S = 0x1F, D = 0x20, F = 0x21, G = 0x22, H = 0x23, J = 0x24, K = 0x25, L = 0x26,
        SemiColon = 0x27, Apostrophe = 0x28, Grave = 0x29, LeftShift = 0x2A, BackSlash = 0x2B,
        Z = 0x2C, X = 0x2D, C = 0x2E, V = 0x2F, B = 0x30, N = 0x31, M = 0x32, Comma = 0x33,
        Period = 0x34, Slash = 0x35, RightShift = 0x36, NumPadStar = 0x37, LeftAlt = 0x38,
        Space = 0x39, CapsLock = 0x3A, F1 = 0x3B, F2 = 0x3C, F3 = 0x3D, F4 = 0x3E, F5 = 0x3F,
        F6 = 0x40, F7 = 0x41, F8 = 0x42, F9 = 0x43, F10 = 0x44, NumLock = 0x45, Scroll = 0x46,
        NumPad7 = 0x47, NumPad8 = 0x48, NumPad9 = 0x49, NumPadMinus = 0x4A, NumPad4 = 0x4B,
        NumPad5 = 0x4C, NumPad6 = 0x4D, NumPadPlus = 0x4E, NumPad1 = 0x4F, NumPad2 = 0x50,
        NumPad3 = 0x51, NumPad0 = 0x52, NumPadPeriod = 0x53, OEM102 = 0x56, F11 = 0x57, F12 = 0x58,
        NumPadEnter = 0x9C, RightControl = 0x9D, NumPadSlash = 0xB5, SysRq = 0xB7, RightAlt = 0xB8,
        Pause = 0xC5, Home = 0xC7, UpArrow = 0xC8, PageUp = 0xC9, Prior = 0xC9, LeftArrow = 0xCB,
        RightArrow = 0xCD, End = 0xCF, DownArrow = 0xD0, PageDown = 0xD1, Next = 0xD1,
        Insert = 0xD2, Delete = 0xD3, LeftWindows = 0xDB, RightWindows = 0xDC, Apps = 0xDD,
    }

    public enum DeviceClass
    {
        GameControl = 4,
    }

    public enum EnumDevicesFlags
    {
        AttachedOnly = 1,
    }

    public enum DeviceDataFormat
    {
        Keyboard,
        Joystick,
    }

    [Flags]
    public enum CooperativeLevelFlags
    {
        NonExclusive = 2,
        Background = 8,
    }

    [Flags]
    public enum DeviceObjectTypeFlags
    {
        Axis = 3,
    }

    public enum ParameterHow
    {
        ById = 2,
    }

    public static class SystemGuid
    {
        public static readonly Guid Keyboard = new Guid("6F1D2B61-D5A0-11CF-BFC7-444553540000");
    }

    public class InputException : Exception
    {
    }

    public class InputLostException : InputException
    {
    }

    public struct InputRange
    {
        public int Min, Max;

        public InputRange(int min, int max)
        {
            Min = min;
            Max = max;
        }
    }

    public struct DeviceInstance
    {
        public string InstanceName { get; internal set; }
        public Guid InstanceGuid { get; internal set; }
    }

    public struct DeviceObjectInstance
    {
        public int ObjectId { get; internal set; }
    }

    public struct DeviceCaps
    {
        public int NumberButtons { get; internal set; }
    }

    public struct JoystickState
    {
        internal int[] Axes;
        internal byte[] ButtonBytes;

        public int X { get { return Axes == null ? 0 : Axes[0]; } }
        public int Y { get { return Axes == null ? 0 : Axes[1]; } }
        public int Z { get { return Axes == null ? 0 : Axes[2]; } }
        public int Rx { get { return Axes == null ? 0 : Axes[3]; } }
        public int Ry { get { return Axes == null ? 0 : Axes[4]; } }
        public int Rz { get { return Axes == null ? 0 : Axes[5]; } }

        public byte[] GetButtons()
        {
            return ButtonBytes;
        }
    }

    public class KeyboardState
    {
        private readonly bool[] down;

        internal KeyboardState(bool[] down)
        {
            this.down = down;
        }

        /// <summary>Whether the key was down; a code that no key has answers false.</summary>
        public bool this[Key key]
        {
            get { return (int)key >= 0 && (int)key < down.Length && down[(int)key]; }
        }
    }

    public class DeviceProperties
    {
        internal readonly InputRange[] Ranges = new InputRange[6];

        internal DeviceProperties()
        {
            for (int i = 0; i < Ranges.Length; i++)
                Ranges[i] = new InputRange(0, 65535);
        }

        /// <summary>
        /// The how argument is ignored here and objectId is always read as an ID built by Objects,
        /// with the axis index in bits 8 and up, whereas DirectInput also accepts offsets when how
        /// asks for them.
        /// </summary>
        public void SetRange(ParameterHow how, int objectId, InputRange range)
        {
            Ranges[(objectId >> 8) & 0xFFFF] = range;
        }
    }

    public static class Manager
    {
        internal static string JoystickFile
        {
            get { return Environment.GetEnvironmentVariable("DIRECTX_JOYSTICKS") ?? "joysticks.txt"; }
        }

        internal static Guid GuidOf(string name)
        {
            using (var md5 = MD5.Create())
                return new Guid(md5.ComputeHash(Encoding.UTF8.GetBytes(name)));
        }

        /// <summary>A joystick's instance GUID: from its name and how many joysticks of that name come before it.</summary>
        internal static Guid InstanceGuidOf(List<string[]> joysticks, int index)
        {
            int before = 0;
            for (int i = 0; i < index; i++)
                if (joysticks[i][0] == joysticks[index][0])
                    before++;
            return GuidOf(joysticks[index][0] + ";" + before);
        }

        /// <summary>The file's joysticks, each as its fields split at ";".</summary>
        internal static List<string[]> ReadJoysticks()
        {
            var joysticks = new List<string[]>();
            try
            {
                foreach (string line in File.ReadAllLines(JoystickFile))
                {
                    string[] fields = line.Split(';');
                    if (fields.Length == 8)
                        joysticks.Add(fields);
                }
            }
            catch (FileNotFoundException)
            {
            }
            return joysticks;
        }

        /// <summary>
        /// Both arguments are ignored in this stub, so the list is always every line of the
        /// joystick file, whereas DirectInput filters devices by the class and flags given.
        /// </summary>
        public static List<DeviceInstance> GetDevices(DeviceClass deviceClass, EnumDevicesFlags flags)
        {
            var devices = new List<DeviceInstance>();
            List<string[]> joysticks = ReadJoysticks();
            for (int i = 0; i < joysticks.Count; i++)
                devices.Add(new DeviceInstance { InstanceName = joysticks[i][0], InstanceGuid = InstanceGuidOf(joysticks, i) });
            return devices;
        }
    }

    public class Device : IDisposable
    {
        private const int ButtonFlag = 4;
        private readonly Guid guid;
        private readonly DeviceProperties properties = new DeviceProperties();
        private IntPtr display;

        [DllImport("libX11")]
        private static extern IntPtr XOpenDisplay(IntPtr name);

        [DllImport("libX11")]
        private static extern int XQueryKeymap(IntPtr display, byte[] keys);

        [DllImport("libX11")]
        private static extern int XCloseDisplay(IntPtr display);

        /// <summary>
        /// Any GUID is accepted here, and a joystick GUID that matches no line fails only when the
        /// device is used; DirectInput refuses to create a device for an unknown GUID.
        /// </summary>
        public Device(Guid guid)
        {
            this.guid = guid;
        }

        /// <summary>
        /// The format is ignored in this stub, unlike DirectInput, where it decides which state the
        /// device returns.
        /// </summary>
        public void SetDataFormat(DeviceDataFormat format)
        {
        }

        /// <summary>
        /// Nothing is set here, so the device acts as non-exclusive and in the background whatever
        /// flags are passed, while DirectInput follows the owner window's focus as the flags say.
        /// </summary>
        public void SetCooperativeLevel(Control owner, CooperativeLevelFlags flags)
        {
        }

        private string[] Joystick()
        {
            List<string[]> joysticks = Manager.ReadJoysticks();
            for (int i = 0; i < joysticks.Count; i++)
                if (Manager.InstanceGuidOf(joysticks, i) == guid)
                    return joysticks[i];
            throw new InputLostException();
        }

        public DeviceProperties Properties
        {
            get { return properties; }
        }

        public DeviceCaps Caps
        {
            get { return new DeviceCaps { NumberButtons = Joystick()[7].Length }; }
        }

        /// <summary>The six axes, then the buttons.</summary>
        public List<DeviceObjectInstance> Objects
        {
            get
            {
                var objects = new List<DeviceObjectInstance>();
                int buttons = Caps.NumberButtons;
                for (int i = 0; i < 6; i++)
                    objects.Add(new DeviceObjectInstance { ObjectId = (i << 8) | (int)DeviceObjectTypeFlags.Axis });
                for (int i = 0; i < buttons; i++)
                    objects.Add(new DeviceObjectInstance { ObjectId = (i << 8) | ButtonFlag });
                return objects;
            }
        }

        public void Acquire()
        {
            if (guid != SystemGuid.Keyboard)
                Joystick();
            else if (display == IntPtr.Zero)
                display = XOpenDisplay(IntPtr.Zero);
        }

        public JoystickState CurrentJoystickState
        {
            get
            {
                string[] joystick = Joystick();
                var state = new JoystickState { Axes = new int[6], ButtonBytes = new byte[joystick[7].Length] };
                for (int i = 0; i < 6; i++)
                {
                    InputRange range = properties.Ranges[i];
                    long raw = long.Parse(joystick[i + 1], CultureInfo.InvariantCulture);
                    state.Axes[i] = (int)Math.Round(range.Min + raw * (range.Max - range.Min) / 65535.0);
                }
                for (int i = 0; i < state.ButtonBytes.Length; i++)
                    state.ButtonBytes[i] = (byte)(joystick[7][i] == '1' ? 0x80 : 0);
                return state;
            }
        }

        /// <summary>X key codes are Linux input codes plus 8; this maps them to DirectInput codes.</summary>
        private static int DikOf(int xKeycode)
        {
            if (xKeycode >= 9 && xKeycode <= 96)
                return xKeycode - 8;
            switch (xKeycode)
            {
                case 104: return (int)Key.NumPadEnter;
                case 105: return (int)Key.RightControl;
                case 106: return (int)Key.NumPadSlash;
                case 107: return (int)Key.SysRq;
                case 108: return (int)Key.RightAlt;
                case 110: return (int)Key.Home;
                case 111: return (int)Key.UpArrow;
                case 112: return (int)Key.PageUp;
                case 113: return (int)Key.LeftArrow;
                case 114: return (int)Key.RightArrow;
                case 115: return (int)Key.End;
                case 116: return (int)Key.DownArrow;
                case 117: return (int)Key.PageDown;
                case 118: return (int)Key.Insert;
                case 119: return (int)Key.Delete;
                case 127: return (int)Key.Pause;
                case 133: return (int)Key.LeftWindows;
                case 134: return (int)Key.RightWindows;
                case 135: return (int)Key.Apps;
                default: return 0;
            }
        }

        /// <summary>
        /// Without Acquire the display stays unopened and every key reads as up here, where
        /// DirectInput raises a not-acquired error.
        /// </summary>
        public KeyboardState GetCurrentKeyboardState()
        {
            var down = new bool[256];
            var keys = new byte[32];
            if (display != IntPtr.Zero)
                XQueryKeymap(display, keys);
            for (int code = 0; code < 256; code++)
                if ((keys[code / 8] & (1 << (code % 8))) != 0)
                    down[DikOf(code)] = true;
            down[0] = false;
            return new KeyboardState(down);
        }

        public void Dispose()
        {
            if (display != IntPtr.Zero)
                XCloseDisplay(display);
            display = IntPtr.Zero;
        }
    }
}
