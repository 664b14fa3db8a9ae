// Stand-in for SQL Server: databases kept as files where the program puts them, as SQL Server Express keeps attached
// databases: CREATE DATABASE [n] ON PRIMARY (... FILENAME = N'<path>.mdf') LOG ON (... FILENAME = N'<path>_log.ldf')
// makes the .mdf (the database's SQLite file) and an empty .ldf; a login with AttachDbFilename=<path> opens the database
// of that file (attaching it when no database has it yet); DROP DATABASE removes both files. DATADIR/<n>.file lists a
// database's files, DATADIR/<n>.name keeps its name. A database whose .mdf is gone (moved or deleted by the program) is
// not there until the file is back.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace WellaBex.SqlServerStandIn
{
    sealed partial class Session
    {
        string openFile;

        string LinkPath(string name) => Path.ChangeExtension(DefaultPath(name), ".file");

        /// <summary>The files of a database kept outside DATADIR (the .mdf first), or null.</summary>
        string[] Link(string name) { var l = LinkPath(name); return File.Exists(l) ? File.ReadAllLines(l) : null; }

        void Register(string name, params string[] files)
        {
            File.WriteAllLines(LinkPath(name), files.Where(f => f != null));
            File.WriteAllText(Path.ChangeExtension(DefaultPath(name), ".name"), name);
        }

        IEnumerable<string> FileDbNames() => Directory.GetFiles(dataDir, "*.file").Where(l => File.Exists(File.ReadAllLines(l)[0])).Select(DisplayName);

        /// <summary>The name of the database whose .mdf is at this path, or null.</summary>
        string NameOfFile(string path)
        {
            string full = Path.GetFullPath(path);
            foreach (var l in Directory.GetFiles(dataDir, "*.file"))
                if (string.Equals(Path.GetFullPath(File.ReadAllLines(l)[0]), full, StringComparison.OrdinalIgnoreCase)) return DisplayName(l);
            return null;
        }

        /// <summary>AttachDbFilename at login: the database that has the file, else the file attached as the database named
        /// by Initial Catalog or, with none, by the file's path.</summary>
        string AttachFile(string db, string path)
        {
            string name = NameOfFile(path);
            if (name != null && File.Exists(path)) return name;
            if (!File.Exists(path)) throw new SqlErr(5120, "Unable to open the physical file \"" + path + "\". Operating system error 2: \"2(The system cannot find the file specified.)\".", 16);
            name = string.IsNullOrEmpty(db) ? path : db;
            if (DbExists(name)) throw new SqlErr(1801, "Database '" + name + "' already exists. Choose a different database name.");
            string log = Path.Combine(Path.GetDirectoryName(path), Path.GetFileNameWithoutExtension(path) + "_log.ldf");
            Register(name, path, File.Exists(log) ? log : null);
            return name;
        }

        /// <summary>CREATE DATABASE with FILENAME: FILENAME values in statement order (the data file, then the log file).</summary>
        bool CreateFileDb(string name, List<Tok> t)
        {
            var files = new List<string>();
            for (int i = 0; i + 2 < t.Count; i++)
                if (t[i].Is("FILENAME") && t[i + 1].IsOp("=") && t[i + 2].Kind == K.Str) files.Add(t[i + 2].Text);
            if (files.Count == 0) return false;
            foreach (var f in files)
            {
                if (!Directory.Exists(Path.GetDirectoryName(Path.GetFullPath(f))))
                    throw new SqlErr(5133, "Directory lookup for the file \"" + f + "\" failed with the operating system error 3(The system cannot find the path specified.).");
                if (File.Exists(f)) throw new SqlErr(5170, "Cannot create file '" + f + "' because it already exists. Change the file path or the file name, and retry the operation.");
            }
            foreach (var f in files) using (File.Create(f)) { }
            Register(name, files.ToArray());
            return true;
        }

        /// <summary>DROP DATABASE of a database kept as files: the files go, and so does the database.</summary>
        bool DropFileDb(string name)
        {
            var files = Link(name);
            if (files == null) return false;
            foreach (var f in files) { File.Delete(f); File.Delete(f + "-journal"); }
            File.Delete(LinkPath(name));
            File.Delete(Path.ChangeExtension(DefaultPath(name), ".name"));
            return true;
        }

        /// <summary>The current database's file was moved or deleted by someone else since it was opened.</summary>
        bool FileGone() => openFile != null && !File.Exists(openFile);
    }
}
