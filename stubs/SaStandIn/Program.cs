// Stand-in for the spectrum analyzer (a device): a plain SCPI instrument that listens on 127.0.0.1 at
// the port given on the command line and answers the commands of xSaDefine/ScpiSA.sat from its own
// state. One connection after another, one command per line. A set stores its value in base units
// (Hz, dBm, dB, s); a sweep computes each trace from the set frequencies, RBW and reference level: a
// noise floor with one signal of -20 dBm at 300 MHz. The marker commands search trace 1.
// Start: mono SaStandIn.exe <port>   (port 0: a free port, printed at start)
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;

static class Program
{
    const double SignalHz = 300e6, SignalDbm = -20;
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
    static readonly Random Rnd = new Random();
    static readonly Queue<string> Errors = new Queue<string>();
    static readonly Dictionary<string, double> Units = new Dictionary<string, double>
    {
        [""] = 1, ["HZ"] = 1, ["KHZ"] = 1e3, ["MHZ"] = 1e6, ["GHZ"] = 1e9,
        ["S"] = 1, ["MS"] = 1e-3, ["US"] = 1e-6, ["NS"] = 1e-9, ["DB"] = 1, ["DBM"] = 1,
    };
    static Dictionary<string, string> state;
    static double[][] traces;

    static void Main(string[] args)
    {
        var listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
        listener.Start();
        Console.WriteLine("SaStandIn listening on 127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port);
        Reset();
        while (true)
        {
            using (var client = listener.AcceptTcpClient())
            {
                try
                {
                    client.NoDelay = true;
                    var stream = client.GetStream();
                    var reader = new StreamReader(stream, Encoding.ASCII);
                    string line;
                    while ((line = reader.ReadLine()) != null)
                    {
                        string reply = null;
                        try { reply = Execute(line.Trim()); }
                        catch (Exception) { Errors.Enqueue("-100,\"Command error\""); }
                        if (reply == null) continue;
                        byte[] bytes = Encoding.ASCII.GetBytes(reply + "\n");
                        stream.Write(bytes, 0, bytes.Length); // one piece, so the reply arrives whole
                    }
                }
                catch (IOException) { }
            }
        }
    }

    static void Reset()
    {
        state = new Dictionary<string, string>
        {
            [":FREQ:STAR"] = "100000000", [":FREQ:STOP"] = "1000000000", [":INP:COUP"] = "AC",
            [":DISP:WIND:TRAC:Y:RLEV"] = "0", [":POW:ATT"] = "10", [":POW:ATT:AUTO"] = "1",
            [":BAND"] = "1000000", [":BAND:AUTO"] = "1", [":BAND:VID"] = "1000000", [":BAND:VID:AUTO"] = "1",
            [":SWE:TIME"] = "0.1", [":SWE:TIME:AUTO"] = "1", [":SWE:COUN"] = "1", [":SWE:POIN"] = "1001",
            [":INIT:CONT"] = "1", [":FORM"] = "ASC", [":CALC:MARK1:X"] = "0",
        };
        for (int t = 1; t <= 6; t++)
        {
            state[$":TRAC{t}:MODE"] = t == 1 ? "WRIT" : "BLANK";
            state[$":DET:TRAC{t}"] = "POS";
        }
        traces = new double[7][];
        Errors.Clear();
    }

    static double Num(string h) => double.Parse(state[h], Inv);
    static string Text(double v) => v.ToString("R", Inv);

    // A command is "<header> [<value>]"; a query's header ends with "?". Returns the reply, if any.
    static string Execute(string line)
    {
        int sp = line.IndexOf(' ');
        string h = (sp < 0 ? line : line.Substring(0, sp)).ToUpperInvariant();
        string arg = sp < 0 ? "" : line.Substring(sp + 1).Trim();
        if (!h.StartsWith(":") && !h.StartsWith("*")) h = ":" + h;
        switch (h)
        {
            case "*RST": Reset(); return null;
            case "*CLS": Errors.Clear(); return null;
            case "*OPC?": return "1";
            case ":SYST:ERR?": return Errors.Count > 0 ? Errors.Dequeue() : "0,\"No error\"";
            case ":INIT:IMM": Sweep(); return null;
            case ":CALC:MARK1:MAX": Peak(false); return null;
            case ":CALC:MARK1:MAX:NEXT": Peak(true); return null;
            case ":CALC:MARK1:Y?": return Trace(1)[MarkerIndex()].ToString("F2", Inv);
            case ":TRAC:DATA?":
                var m = Regex.Match(arg, @"\d");
                return string.Join(",", Trace(m.Success ? m.Value[0] - '0' : 1).Select(v => v.ToString("F2", Inv)));
            case ":FREQ:CENT?": return Text((Num(":FREQ:STAR") + Num(":FREQ:STOP")) / 2);
            case ":FREQ:SPAN?": return Text(Num(":FREQ:STOP") - Num(":FREQ:STAR"));
        }
        string key = h.TrimEnd('?');
        bool known = state.ContainsKey(key) || key == ":FREQ:CENT" || key == ":FREQ:SPAN";
        if (!known || (h == key && arg == ""))
            Errors.Enqueue("-113,\"Undefined header\"");
        else if (h != key)
            return state[key];
        else
            Set(key, arg);
        return null;
    }

    // Numbers with a unit suffix are stored in base units; setting a value turns its AUTO off.
    static void Set(string h, string arg)
    {
        var m = Regex.Match(arg, @"^([-+]?(?:\d+\.?\d*|\.\d+)(?:E[-+]?\d+)?)\s*([A-Z]*)$", RegexOptions.IgnoreCase);
        if (!m.Success)
        {
            string w = arg.ToUpperInvariant();
            state[h] = w == "ON" ? "1" : w == "OFF" ? "0" : w;
            return;
        }
        if (!Units.TryGetValue(m.Groups[2].Value.ToUpperInvariant(), out double unit))
        {
            Errors.Enqueue("-131,\"Invalid suffix\"");
            return;
        }
        double v = double.Parse(m.Groups[1].Value, Inv) * unit;
        if (h == ":SWE:POIN" || h == ":SWE:COUN") v = Math.Max(1, Math.Round(v));
        if (h == ":FREQ:CENT" || h == ":FREQ:SPAN")
        {
            double c = (Num(":FREQ:STAR") + Num(":FREQ:STOP")) / 2, s = Num(":FREQ:STOP") - Num(":FREQ:STAR");
            if (h == ":FREQ:CENT") c = v; else s = v;
            state[":FREQ:STAR"] = Text(c - s / 2);
            state[":FREQ:STOP"] = Text(c + s / 2);
            return;
        }
        state[h] = Text(v);
        if (state.ContainsKey(h + ":AUTO")) state[h + ":AUTO"] = "0";
    }

    static double[] Trace(int t)
    {
        if (traces[t] == null) Sweep();
        return traces[t];
    }

    // One single sweep: as many sweeps as the sweep count, combined by each trace's mode.
    static void Sweep()
    {
        int n = (int)Num(":SWE:POIN"), count = (int)Num(":SWE:COUN");
        for (int t = 1; t <= 6; t++)
        {
            string mode = state[$":TRAC{t}:MODE"];
            if ((mode == "VIEW" || mode == "BLANK") && traces[t] != null && traces[t].Length == n) continue;
            double[] acc = Spectrum(n);
            for (int k = 2; k <= count; k++)
            {
                double[] s = Spectrum(n);
                for (int i = 0; i < n; i++)
                    acc[i] = mode == "MAXH" ? Math.Max(acc[i], s[i]) : mode == "MINH" ? Math.Min(acc[i], s[i])
                        : mode == "AVER" ? (acc[i] * (k - 1) + s[i]) / k : s[i];
            }
            traces[t] = acc;
        }
    }

    static double Freq(int i, int n) => Num(":FREQ:STAR") + (n > 1 ? i * (Num(":FREQ:STOP") - Num(":FREQ:STAR")) / (n - 1) : 0);

    // Noise floor 70 dB under the reference level at 1 MHz RBW (10 dB less per decade of RBW), and
    // the signal seen through a Gaussian RBW filter no narrower than one point step.
    static double[] Spectrum(int n)
    {
        double rbw = Num(":BAND"), width = Math.Max(rbw, Math.Abs(Freq(1, n) - Freq(0, n)));
        double floor = Num(":DISP:WIND:TRAC:Y:RLEV") - 70 + 10 * Math.Log10(rbw / 1e6);
        var y = new double[n];
        for (int i = 0; i < n; i++)
        {
            double d = (Freq(i, n) - SignalHz) / width;
            double noise = floor + 3 * Rnd.NextDouble() - 1.5, signal = SignalDbm - 12.04 * d * d;
            y[i] = 10 * Math.Log10(Math.Pow(10, noise / 10) + Math.Pow(10, signal / 10));
        }
        return y;
    }

    static int MarkerIndex()
    {
        int n = Trace(1).Length;
        double start = Freq(0, n), step = Freq(1, n) - start;
        int i = step > 0 ? (int)Math.Round((Num(":CALC:MARK1:X") - start) / step) : 0;
        return Math.Max(0, Math.Min(n - 1, i));
    }

    // Peak: the highest point of trace 1. Next: the highest local peak below the marker's level.
    static void Peak(bool next)
    {
        double[] y = Trace(1);
        double below = next ? y[MarkerIndex()] : double.MaxValue;
        int best = -1;
        for (int i = 0; i < y.Length; i++)
        {
            bool local = (i == 0 || y[i] >= y[i - 1]) && (i == y.Length - 1 || y[i] >= y[i + 1]);
            if ((local || !next) && y[i] < below && (best < 0 || y[i] > y[best])) best = i;
        }
        if (best < 0) Errors.Enqueue("-200,\"No peak found\"");
        else state[":CALC:MARK1:X"] = Text(Freq(best, y.Length));
    }
}
