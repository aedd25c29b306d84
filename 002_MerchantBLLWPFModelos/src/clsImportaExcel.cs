using System.Data;
using System.IO;
using OfficeOpenXml;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// Reads an .xlsx sheet into a DataTable: row 1 gives the column names, each later non-blank
    /// row one DataRow of the cells' displayed text.
    /// </summary>
    public class clsImportaExcel
    {
        /// <summary>Number of sheets in the workbook.</summary>
        public byte VerificaExcel(string ruta)
        {
            using (var paquete = new ExcelPackage(new FileInfo(ruta)))
                return (byte)paquete.Workbook.Worksheets.Count;
        }

        /// <summary>Sheet number hoja (1-based) as a DataTable of strings.</summary>
        public DataTable ExcelADatatable(string ruta, byte hoja)
        {
            var dt = new DataTable();
            using (var paquete = new ExcelPackage(new FileInfo(ruta)))
            {
                var ws = paquete.Workbook.Worksheets[hoja];
                if (ws.Dimension == null) return dt;
                int primera = ws.Dimension.Start.Column, ultima = ws.Dimension.End.Column;
                var columnas = new string[ultima + 1];
                for (int c = primera; c <= ultima; c++)
                {
                    var nombre = ws.Cells[1, c].Text.Trim();
                    if (nombre.Length == 0 || dt.Columns.Contains(nombre)) continue;
                    dt.Columns.Add(nombre, typeof(string));
                    columnas[c] = nombre;
                }
                for (int r = 2; r <= ws.Dimension.End.Row; r++)
                {
                    var fila = dt.NewRow();
                    bool vacia = true;
                    for (int c = primera; c <= ultima; c++)
                    {
                        if (columnas[c] == null) continue;
                        var texto = ws.Cells[r, c].Text.Trim();
                        fila[columnas[c]] = texto;
                        if (texto.Length > 0) vacia = false;
                    }
                    if (!vacia) dt.Rows.Add(fila);
                }
            }
            return dt;
        }
    }
}
