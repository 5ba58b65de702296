// Replacement for the third-party library XPTable, written for this project from its one caller
// (007_cyleza/src/Form_Dep.Designer.vb), which creates columns and sets their properties but never shows them.
using System.ComponentModel;

namespace XPTable.Models
{
    public enum ColumnAlignment { Left, Center, Right }

    public abstract class Column : Component
    {
        public string Text { get; set; } = "";
        public bool Editable { get; set; } = true;
        public ColumnAlignment Alignment { get; set; } = ColumnAlignment.Left;
    }

    public class TextColumn : Column { }

    public class CheckBoxColumn : Column { }
}
