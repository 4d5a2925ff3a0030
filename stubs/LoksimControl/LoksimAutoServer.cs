// Stand-in for the simulator Loksim3D, which the real LoksimControl reaches over COM.
// The simulator's state is a text file, one NAME=value a line (path in LOKSIM_STATE, default
// loksim-state.txt in the working directory); the lines LoksimIsRunning=1 and
// SimulationIsRunning=1 say what runs, and while the file is missing Loksim3D is not running.
// Every key sent is appended, one index a line, to LOKSIM_KEYS (default loksim-keys.txt beside
// the state file).
using System;
using System.Collections.Generic;
using System.IO;

namespace LoksimControl
{
    public interface ILoksimAutoServer
    {
        bool LoksimIsRunning();
        bool SimulationIsRunning();
        string GetSimData(string ParamStr);
        void SendKey(int KeyIndex);
    }

    public class LoksimAutoServerClass : ILoksimAutoServer
    {
        private static string StatePath
        {
            get { return Environment.GetEnvironmentVariable("LOKSIM_STATE") ?? "loksim-state.txt"; }
        }

        private static string KeysPath
        {
            get
            {
                return Environment.GetEnvironmentVariable("LOKSIM_KEYS")
                    ?? Path.Combine(Path.GetDirectoryName(Path.GetFullPath(StatePath)), "loksim-keys.txt");
            }
        }

        private static Dictionary<string, string> ReadState()
        {
            string[] lines;
            try
            {
                lines = File.ReadAllLines(StatePath);
            }
            catch (FileNotFoundException)
            {
                return null;
            }
            var state = new Dictionary<string, string>();
            foreach (string line in lines)
            {
                int eq = line.IndexOf('=');
                if (eq > 0)
                    state[line.Substring(0, eq).Trim()] = line.Substring(eq + 1).Trim();
            }
            return state;
        }

        private static bool IsSet(Dictionary<string, string> state, string name)
        {
            string value;
            return state != null && state.TryGetValue(name, out value) && value == "1";
        }

        public virtual bool LoksimIsRunning()
        {
            return IsSet(ReadState(), "LoksimIsRunning");
        }

        public virtual bool SimulationIsRunning()
        {
            return IsSet(ReadState(), "SimulationIsRunning");
        }

        /// <summary>
        /// ParamStr is a list of names separated by ";"; the answer is "NAME=value;" for each name
        /// the state file holds.
        /// </summary>
        public virtual string GetSimData(string ParamStr)
        {
            var state = ReadState() ?? new Dictionary<string, string>();
            var answer = new System.Text.StringBuilder();
            foreach (string name in ParamStr.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string value;
                if (state.TryGetValue(name, out value))
                    answer.Append(name).Append('=').Append(value).Append(';');
            }
            return answer.ToString();
        }

        public virtual void SendKey(int KeyIndex)
        {
            // Shared for reading and writing, so the key file can be read while keys are sent.
            using (var keys = new StreamWriter(new FileStream(KeysPath, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)))
                keys.WriteLine(KeyIndex);
        }
    }
}
