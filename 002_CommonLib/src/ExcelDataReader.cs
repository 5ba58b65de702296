using System.Data;
using System.IO;
using ExcelDataReader;

namespace CommonLib
{
    /// <summary>Loads every sheet of an Excel workbook (xls, xlsx, xlsb) into a DataSet, through the ExcelDataReader package.</summary>
    public class ExcelDataReader
    {
        public DataSet WorkbookData { get; private set; }

        public ExcelDataReader(Stream stream)
        {
            WorkbookData = new DataSet();
            using (IExcelDataReader reader = ExcelReaderFactory.CreateReader(stream, new ExcelReaderConfiguration { LeaveOpen = true }))
            {
                if (reader.ResultsCount > 0) // a workbook with no sheet gives no table
                do
                {
                    DataTable table = WorkbookData.Tables.Add(reader.Name);
                    for (int i = 0; i < reader.FieldCount; i++)
                        table.Columns.Add("Column" + i, typeof(object));
                    while (reader.Read())
                    {
                        object[] row = new object[reader.FieldCount];
                        reader.GetValues(row);
                        table.Rows.Add(row);
                    }
                } while (reader.NextResult());
            }
        }
    }
}
