// Stand-in for the Crystal Reports engine (CrystalDecisions.CrystalReports.Engine.dll), written from its callers
// in 017. There is no Crystal runtime here and a layout file (.rpt) can't be read, so this is the plain stand-in a
// renderer gets: Load checks the layout file and keeps its name; parameter fields are found by the names the
// caller asks for and keep the values applied to them; the layout's sections, tables and subreports are not read,
// so those collections stay empty. PrintToPrinter prints what the API holds (layout name and parameter values) as
// plain text, nothing of the layout itself. Called members only.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using CrystalDecisions.Shared;

[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CrystalDecisions.Windows.Forms")]

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument : Component
    {
        public ReportDocument()
        {
            DataDefinition = new DataDefinition();
            ReportDefinition = new ReportDefinition();
            Database = new Database();
            Subreports = new Subreports();
        }

        /// <summary>The layout file last loaded.</summary>
        public string FileName { get; private set; }

        public DataDefinition DataDefinition { get; private set; }
        public ReportDefinition ReportDefinition { get; private set; }
        public Database Database { get; private set; }
        public Subreports Subreports { get; private set; }

        /// <summary>Loads a layout file: it must exist; what was set on an earlier layout is dropped.</summary>
        public void Load(string filename)
        {
            if (!File.Exists(filename))
                throw new FileNotFoundException("Load report failed: the report file was not found.", filename);
            FileName = filename;
            DataDefinition = new DataDefinition();
            ReportDefinition = new ReportDefinition();
            Database = new Database();
            Subreports = new Subreports();
        }

        /// <summary>Closes the report: the layout file is let go.</summary>
        public void Close()
        {
            FileName = null;
        }

        /// <summary>
        /// Prints the report's text (see <see cref="TextLines"/>) on the default printer. The text is one page, so
        /// it is printed only when the range starts at page 1.
        /// </summary>
        public void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN)
        {
            if (startPageN > 1 || endPageN < 1) return;
            using (var document = new PrintDocument())
            {
                document.DocumentName = Path.GetFileName(FileName ?? GetType().Name);
                document.PrinterSettings.Copies = (short)Math.Max(1, nCopies);
                document.PrinterSettings.Collate = collated;
                var lines = TextLines();
                document.PrintPage += (sender, e) =>
                {
                    using (var font = new Font(FontFamily.GenericSansSerif, 10f))
                    {
                        float y = e.MarginBounds.Top;
                        foreach (var line in lines)
                        {
                            e.Graphics.DrawString(line, font, Brushes.Black, e.MarginBounds.Left, y);
                            y += font.GetHeight(e.Graphics);
                        }
                    }
                    e.HasMorePages = false;
                };
                document.Print();
            }
        }

        /// <summary>What the stand-in shows and prints of a report: its layout name and each parameter's values.</summary>
        internal IList<string> TextLines()
        {
            var lines = new List<string> { Path.GetFileName(FileName ?? GetType().Name) };
            foreach (ParameterFieldDefinition field in DataDefinition.ParameterFields)
                lines.Add(field.Name + ": " + string.Join(", ", field.CurrentValues.Select(v => v.ToString())));
            return lines;
        }
    }

    /// <summary>Base of the report classes generated from a layout (ResourceName names the layout).</summary>
    public class ReportClass : ReportDocument
    {
        public virtual string ResourceName { get; set; }
        public virtual bool NewGenerator { get; set; }
        public virtual string FullResourceName { get; set; }
    }

    public class DataDefinition
    {
        public ParameterFieldDefinitions ParameterFields { get; } = new ParameterFieldDefinitions();
    }

    /// <summary>A report's parameter fields. A field is known by the name the caller asks for, since the layout is not read.</summary>
    public class ParameterFieldDefinitions : IEnumerable
    {
        private readonly List<ParameterFieldDefinition> _fields = new List<ParameterFieldDefinition>();

        public int Count => _fields.Count;

        public ParameterFieldDefinition this[int index] => _fields[index];

        public ParameterFieldDefinition this[string fieldName]
        {
            get
            {
                var field = _fields.FirstOrDefault(f => string.Equals(f.Name, fieldName, StringComparison.OrdinalIgnoreCase));
                if (field == null)
                {
                    field = new ParameterFieldDefinition(fieldName);
                    _fields.Add(field);
                }
                return field;
            }
        }

        public IEnumerator GetEnumerator() => _fields.GetEnumerator();
    }

    public class ParameterFieldDefinition : IParameterField
    {
        private readonly ParameterValues _values = new ParameterValues();

        internal ParameterFieldDefinition(string name)
        {
            Name = name;
        }

        public string Name { get; }

        /// <summary>A copy of the values applied last; change it and hand it to ApplyCurrentValues.</summary>
        public ParameterValues CurrentValues => Copy(_values);

        /// <summary>Keeps copies of the values, so a value object the caller reuses does not change them afterwards.</summary>
        public void ApplyCurrentValues(ParameterValues currentValues)
        {
            _values.Clear();
            foreach (var value in Copy(currentValues)) _values.Add(value);
        }

        private static ParameterValues Copy(ParameterValues values)
        {
            var copy = new ParameterValues();
            foreach (var value in values) copy.Add((ParameterValue)value.Clone());
            return copy;
        }
    }

    /// <summary>The layout's sections (not read from the layout here, so none).</summary>
    public class ReportDefinition
    {
        public Sections Sections { get; } = new Sections();
    }

    public class Sections : IEnumerable
    {
        private readonly List<Section> _sections = new List<Section>();

        public int Count => _sections.Count;
        public Section this[int index] => _sections[index];
        public IEnumerator GetEnumerator() => _sections.GetEnumerator();
    }

    public class Section
    {
    }

    /// <summary>The database tables the layout reads (not read from the layout here, so none).</summary>
    public class Database
    {
        public Tables Tables { get; } = new Tables();
    }

    public class Tables : IEnumerable
    {
        private readonly List<Table> _tables = new List<Table>();

        public int Count => _tables.Count;
        public Table this[int index] => _tables[index];
        public IEnumerator GetEnumerator() => _tables.GetEnumerator();
    }

    public class Table
    {
        private TableLogOnInfo _logOnInfo = new TableLogOnInfo();

        /// <summary>The logon details in force; change them and hand them to ApplyLogOnInfo.</summary>
        public TableLogOnInfo LogOnInfo => _logOnInfo;

        public void ApplyLogOnInfo(TableLogOnInfo logonInfo)
        {
            _logOnInfo = logonInfo;
        }
    }

    /// <summary>The layout's subreports (not read from the layout here, so none).</summary>
    public class Subreports : IEnumerable
    {
        private readonly List<ReportDocument> _reports = new List<ReportDocument>();

        public int Count => _reports.Count;
        public ReportDocument this[int index] => _reports[index];
        public IEnumerator GetEnumerator() => _reports.GetEnumerator();
    }
}
