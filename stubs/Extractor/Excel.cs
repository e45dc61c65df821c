// Stand-in for the ExcelDataReader 2.x API (namespace Excel) that the extractor calls; 2.x is not
// served. It hands on to ExcelDataReader 3.6.0, the served package, and builds the DataSet itself
// (ExcelDataReader.DataSet is not served): one DataTable per sheet, every cell as a row value.
using System.Data;
using System.IO;

namespace Excel
{
    public interface IExcelDataReader
    {
        DataSet AsDataSet();
        void Close();
    }

    public static class ExcelReaderFactory
    {
        public static IExcelDataReader CreateOpenXmlReader(Stream fileStream)
        {
            return new OpenXmlReader(ExcelDataReader.ExcelReaderFactory.CreateOpenXmlReader(fileStream));
        }
    }

    class OpenXmlReader : IExcelDataReader
    {
        readonly ExcelDataReader.IExcelDataReader reader;

        public OpenXmlReader(ExcelDataReader.IExcelDataReader reader)
        {
            this.reader = reader;
        }

        public DataSet AsDataSet()
        {
            DataSet set = new DataSet();
            do
            {
                DataTable table = set.Tables.Add(reader.Name);
                while (reader.Read())
                {
                    while (table.Columns.Count < reader.FieldCount)
                        table.Columns.Add("Column" + table.Columns.Count, typeof(object));
                    object[] values = new object[reader.FieldCount];
                    for (int i = 0; i < values.Length; i++)
                        values[i] = reader.GetValue(i);
                    table.Rows.Add(values);
                }
            } while (reader.NextResult());
            return set;
        }

        public void Close()
        {
            reader.Close();
        }
    }
}
