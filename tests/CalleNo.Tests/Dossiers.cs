/*
 * Builds throwaway SQLite dossier databases for tests, reads them back, and drives WinForms code
 * from a timer. Dossiers gives each test its own temp folder, runs the schema scripts found next
 * to the test assembly on a database file, then builds ValidationDossierItem inputs and flattens
 * their results into strings. UiDriver runs a body on an STA thread with two 200 ms timers. One
 * timer closes error dialogs and message boxes and records their texts. The other runs the queued
 * steps one at a time, but only when no dialog was open on that tick. Run then checks that the
 * thread ended, that no step failed and that every step ran.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Mono.Data.Sqlite;
using Weldetec.Software.CalleNo;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CalleNo.Tests
{
    /// <summary>Dossier databases made for the tests: the shipped schema, then Faults.sql, then the test's own SQL.</summary>
    static class Dossiers
    {
        /// <summary>
        /// Trims every trailing slash and adds one back, so a base directory with or without a
        /// trailing slash gives the same prefix for names like "dossier.sql".
        /// </summary>
        static string Here => AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/') + "/";

        public static string NewFolder()
        {
            // The "N" format is 32 hex digits without hyphens, so each call gets a new folder. The
            // trailing slash lets callers write dir + "name", as the next lines do.
            string dir = Path.Combine(Path.GetTempPath(), "calleno-" + Guid.NewGuid().ToString("N")) + "/";
            Directory.CreateDirectory(dir);
            File.WriteAllBytes(dir + "common.mdb", new byte[0]);
            return dir;
        }

        public static string Make(string file, params string[] sql)
        {
            // Each script is passed whole as one command text, in order. If one fails, it throws,
            // the later scripts are not run, and the using block still closes the connection.
            using (var c = new SqliteConnection("Data Source=" + file))
            {
                c.Open();
                foreach (var s in new[] { File.ReadAllText(Here + "dossier.sql"), File.ReadAllText(Here + "Faults.sql") }.Concat(sql))
                    using (var cmd = c.CreateCommand()) { cmd.CommandText = s; cmd.ExecuteNonQuery(); }
            }
            // Returning the path lets a call to Make be passed directly wherever a file name is
            // expected.
            return file;
        }

        /// <summary>
        /// DbDataAdapter.Fill opens the closed connection itself and closes it again, so no Open
        /// call is needed.
        /// </summary>
        public static DataTable Query(string file, string sql)
        {
            using (var c = new SqliteConnection("Data Source=" + file))
            using (var a = new SqliteDataAdapter(sql, c)) { var t = new DataTable(); a.Fill(t); return t; }
        }

        /// <summary>A Jet (Access) dossier item for DIR/NNNsoc.mdb, accounting year 01.</summary>
        public static ValidationDossierItem Access(string dir, int id, enumLanguage language = enumLanguage.French)
        {
            return new ValidationDossierItem { ValidationParamConnection = new ValidationParamConnection {
                DBConnectionType = enumDatabaseConnectionType.Access, JallavioDirectory = dir, JallavioDossierID = id,
                AccountingYear = 1, Language = language } };
        }

        /// <summary>Rows of one area for one dossier item, as "DisplayKey|Field|Value|Suggestion".</summary>
        public static string[] Rows(ValidationDossierItem item, string table)
        {
            // Tables[table] gives null for an unknown name, so a wrong area name throws here.
            // string.Join turns a DBNull into an empty string. For example, a row "A1", "Name",
            // DBNull, "X" gives "A1|Name||X".
            return item.ValidationData.DsData.Tables[table].Rows.Cast<DataRow>()
                .Select(r => string.Join("|", r["DisplayKey"], r["Field"], r["Value"], r["Suggestion"])).ToArray();
        }
    }

    /// <summary>
    /// Runs WinForms code on an STA thread while a timer plays the user: it closes every error dialog and message
    /// box (keeping their texts), and otherwise runs the next step.
    /// </summary>
    class UiDriver
    {
        /// <summary>
        /// Holds the dialog texts in the order they were closed. A message box whose text field
        /// cannot be read adds null.
        /// </summary>
        public readonly List<string> Dialogs = new List<string>();
        /// <summary>Looks at an error dialog before it is closed.</summary>
        public Action<Weldetec.Software.CalleNo.UI.Error> OnError;
        readonly Queue<Action> _steps = new Queue<Action>();
        /// <summary>
        /// _busy stops one step from starting inside another. _done only feeds the timeout message.
        /// _failure keeps the first exception and ignores later ones.
        /// </summary>
        bool _busy;
        int _done;
        Exception _failure;

        /// <summary>
        /// Returns this, so steps can be chained; they run in the order they were added.
        /// </summary>
        public UiDriver Then(Action step) { _steps.Enqueue(step); return this; }

        public void Run(Action body)
        {
            // The timers tick only through this thread's message loop, so the body must show a
            // form modally or run one; otherwise no step ever runs.
            var t = new Thread(() =>
            {
                // Two timers: Mono does not fire a timer again while its Tick is still running (a step showing a dialog).
                var closer = new System.Windows.Forms.Timer { Interval = 200 };
                closer.Tick += (s, e) => CloseDialogs();
                var stepper = new System.Windows.Forms.Timer { Interval = 200 };
                stepper.Tick += (s, e) => Step();
                closer.Start();
                stepper.Start();
                try { body(); } catch (Exception ex) { _failure = _failure ?? ex; }
                closer.Stop();
                stepper.Stop();
            });
            // WinForms windows and dialogs need a single-threaded apartment.
            t.SetApartmentState(ApartmentState.STA);
            t.Start();
            // A body that never returns fails after three minutes. The message names the open
            // forms, the steps done and any failure.
            Assert.True(t.Join(TimeSpan.FromMinutes(3)), "the window did not close after " + _done + " steps; open: "
                + string.Join(", ", Application.OpenForms.Cast<Form>().Select(f => f.GetType().Name)) + "; " + _failure);
            if (_failure != null) throw new Exception("UI step failed", _failure);
            // A window closed before all steps ran leaves steps in the queue, and the test fails
            // here.
            Assert.Empty(_steps);
        }

        /// <summary>
        /// Closes at most one dialog per call and reports whether it did. ToArray takes a copy
        /// because closing a form changes OpenForms.
        /// </summary>
        bool CloseDialogs()
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().ToArray())
            {
                if (f is Weldetec.Software.CalleNo.UI.Error err) { Dialogs.Add(err.ErrorBox.Text); OnError?.Invoke(err); err.Close(); return true; }
                // A message box is recognised by its class name, and its text is read from a
                // private field by reflection.
                if (f.GetType().Name == "MessageBoxForm")
                {
                    Dialogs.Add((string)f.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)?.GetValue(f));
                    f.Close();
                    return true;
                }
            }
            return false;
        }

        void Step()
        {
            // While a dialog is open, this tick only closes it. The step then runs on a later
            // tick, at least 200 ms on.
            if (_busy || _steps.Count == 0 || CloseDialogs()) return;
            _busy = true;
            try { _steps.Dequeue()(); _done++; }
            catch (Exception ex) { _failure = _failure ?? ex; _steps.Clear(); foreach (Form f in Application.OpenForms.Cast<Form>().ToArray()) f.Close(); }
            finally { _busy = false; }
        }

        /// <summary>
        /// Searches depth first, root before its children and children in Controls order. Returns
        /// the first control of type T that match accepts, or null.
        /// </summary>
        public static T Find<T>(Control root, Func<T, bool> match = null) where T : Control
        {
            if (root is T t && (match == null || match(t))) return t;
            foreach (Control c in root.Controls) { var f = Find(c, match); if (f != null) return f; }
            return null;
        }
    }
}
