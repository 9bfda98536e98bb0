using System;
using System.Linq;
using System.Reflection;

namespace Host
{
    /// <summary>
    /// The shortest start that plays the accounting host's part: `Host.exe VERB ARGS...`.
    /// Each verb is a method Verb_&lt;name&gt;(string[] args) in a Verbs/*.cs file; it creates the real classes
    /// of one part with the arguments as input and sets them going.
    /// </summary>
    static partial class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            var verbs = typeof(Program).GetMethods(BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public)
                .Where(m => m.Name.StartsWith("Verb_")).ToDictionary(m => m.Name.Substring(5), StringComparer.OrdinalIgnoreCase);
            if (args.Length == 0 || !verbs.TryGetValue(args[0], out var verb))
            {
                Console.Error.WriteLine("usage: Host VERB ARGS...  verbs: " + string.Join(", ", verbs.Keys.OrderBy(k => k)));
                return 2;
            }
            try
            {
                return (int)verb.Invoke(null, new object[] { args.Skip(1).ToArray() });
            }
            catch (TargetInvocationException e)
            {
                Console.Error.WriteLine(e.InnerException);
                return 1;
            }
        }
    }
}
