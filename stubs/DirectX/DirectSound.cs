// Stand-in for Managed DirectX's DirectSound. There is no sound device: a buffer plays nothing,
// but writes a line to standard output each time it starts or stops playing, naming itself by
// the order its device made it in ("SecondaryBuffer 1: play", "SecondaryBuffer 1: stop").
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace Microsoft.DirectX.DirectSound
{
    public enum CooperativeLevel
    {
        Priority = 2,
    }

    [Flags]
    public enum BufferPlayFlags
    {
        Looping = 1,
    }

    public class Device
    {
        internal int BuffersMade;

        public void SetCooperativeLevel(Control owner, CooperativeLevel level)
        {
        }
    }

    public class BufferDescription
    {
        public bool GlobalFocus { get; set; }
    }

    public struct BufferStatus
    {
        public bool Playing { get; internal set; }
    }

    public class SecondaryBuffer
    {
        private readonly int number;
        private BufferStatus status;

        /// <summary>Reads the whole WAV file from the stream; anything but RIFF/WAVE data is refused.</summary>
        public SecondaryBuffer(Stream source, BufferDescription desc, Device parent)
        {
            var data = new MemoryStream();
            source.CopyTo(data);
            byte[] bytes = data.ToArray();
            if (bytes.Length < 12 || Encoding.ASCII.GetString(bytes, 0, 4) != "RIFF" || Encoding.ASCII.GetString(bytes, 8, 4) != "WAVE")
                throw new ArgumentException("Not WAV data.", "source");
            number = ++parent.BuffersMade;
        }

        public BufferStatus Status
        {
            get { return status; }
        }

        public void Play(int priority, BufferPlayFlags flags)
        {
            status.Playing = true;
            Console.WriteLine("SecondaryBuffer " + number + ": play");
        }

        public void Stop()
        {
            if (!status.Playing)
                return;
            status.Playing = false;
            Console.WriteLine("SecondaryBuffer " + number + ": stop");
        }
    }
}
