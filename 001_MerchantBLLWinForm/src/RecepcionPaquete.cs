/*
 * Records scanned return tracking numbers into one batch. On load it builds a batch code in
 * BatchTxt and fills the carrier and warehouse lists from the database. Each Enter in the tracking
 * box checks the scan against per-carrier length rules and extracts the tracking number. It then
 * rejects numbers already in return_manifest, adds the number to the grid and inserts a row.
 * Closing runs bwSincroniza, which passes the batch code to SP_ReturnManifest, and on success the
 * form is reset with a fresh batch code, so BatchTxt is the state tying the inserts to the close
 * step.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using Telerik.WinControls;
using MerchantBLLWPF;
using Microsoft.VisualBasic.Devices;
using MerchantBLLWPF.Modelos;
using MySqlConnector;
using Telerik.WinControls.UI;
using Microsoft.VisualBasic;

namespace MerchantBLLWinForm
{
    public partial class RecepcionPaquete : RadForm
    {
        /// <summary>
        /// Stored as user_id on every row inserted by the key handler; it stays 0 unless assigned.
        /// </summary>
        public int User_ID { get; set; }
        public RecepcionPaquete()
        {
            InitializeComponent();
        }

        private void RecepcionPaquete_Load(object sender, EventArgs e)
        {
            try
            {
                // Batch code is five random digits (Next excludes its upper bound, so 10000 to
                // 99998) followed by the eight-digit yyyyMMdd date, giving 13 characters; nothing
                // here checks it against existing batches.
                var rnd = 0;
                var r = new Random();
                rnd = r.Next(10000, 99999);
                BatchTxt.Text = rnd.ToString() + DateTime.Now.ToString("yyyyMMdd");
                TrackingNumberTXT.Focus();
                var conexion = new clsConexion();
                // The UNION adds a placeholder row with carrier_id 0, which the key handler
                // rejects with "Seleccione paqueteria".
                this.CarrierListCB.DataSource = conexion.TraeDataTable("SELECT 0 AS carrier_id,'- Seleccione paqueteria -' AS carrier_name\r\n            UNION\r\n            SELECT carrier_id, carrier_name FROM carrier WHERE active = 1 order by carrier_name; ",new MySqlParameter[0], CommandType.Text);
                // Only active warehouses of warehouse_type_id 1 are offered; the id-0 placeholder
                // row is rejected by the key handler.
                this.WarehouseIdCB.DataSource = conexion.TraeDataTable("SELECT 0 AS warehouse_id,'- Seleccione almacen -' AS reference\r\nUNION\r\nSELECT warehouse_id, reference FROM warehouse WHERE active=1 AND warehouse_type_id=1;",new MySqlParameter[0], CommandType.Text);
            }
            catch (Exception ex)
            {
                // A failed load is reported here and the form stays open, with the lists unbound.
                RadMessageBox.ShowInTaskbar = true;
                RadMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, RadMessageIcon.Error);
            }
        }
        private void cmdCerrar_Click(object sender, EventArgs e)
        {
            // After confirmation the grid is hidden behind the waiting bar until
            // bwSincroniza_RunWorkerCompleted makes it visible again.
            if (RadMessageBox.Show("¿Esta seguro que desea cerrar esta recepcion?", "Cerrar recepcion", MessageBoxButtons.YesNo, RadMessageIcon.Question) == DialogResult.Yes)
            {
                this.wbEspera.StartWaiting();
                this.wbEspera.Visible = true;
                this.gridDevoluciones.Visible = false;
                this.bwSincroniza.RunWorkerAsync();
            }
        }

        private void bwSincroniza_DoWork(object sender, DoWorkEventArgs e)
        {
            // The batch is read before the database calls so the same code is used for the query
            // and the stored procedure.
            string batch = this.BatchTxt.Text;
            string carrier_id = this.CarrierListCB.Text;
            var conexion = new clsConexion();
            DataTable dtResult = conexion.TraeDataTable("SELECT\r\n            trackingnumber_return aS tracking_number,\r\n            a.carrier_id,\r\n            b.carrier_name,\r\n            a.batch,\r\n            c.reference,\r\n            d.user_name,\r\n            a.date_created,\r\n            '' aS date_printed\r\n            FROM\r\n            return_manifest AS a\r\n            INNER JOIN carrier AS b ON a.carrier_id = b.carrier_id\r\n            INNER JOIN warehouse AS c ON a.warehouse_id = c.warehouse_id\r\n            INNER JOIN `user` AS d ON a.user_id = d.user_id WHERE a.batch = @batch",
                new MySqlParameter[] { new MySqlParameter("@batch", batch) }, CommandType.Text);
            // The batch code goes to SP_ReturnManifest as in_batch; any exception thrown here
            // reaches the completed handler as e.Error.
            conexion.EjecutaConsulta("SP_ReturnManifest", 
                new MySqlParameter[] { new MySqlParameter("in_batch", MySqlDbType.VarChar) { Value=batch} }, CommandType.StoredProcedure);
        }

        private void bwSincroniza_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                // Only a clean run resets the form; an error is rethrown into the catch so its
                // message is shown, and the batch code and grid are kept.
                if (e.Error == null)
                {
                    _restart();
                }
                else
                    throw e.Error;
            }
            catch (Exception ex)
            {
                RadMessageBox.ShowInTaskbar = true;
                RadMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, RadMessageIcon.Error);
            }
            finally
            {
                // Runs on success and failure alike, undoing the visibility changes made in
                // cmdCerrar_Click.
                this.wbEspera.Visible = false;
                this.gridDevoluciones.Visible = true;
            }
        }

        private void TrackingNumberTXT_KeyPress(object sender, KeyPressEventArgs e)
        {
            RadMessageBox.ShowInTaskbar = true;
            Microsoft.VisualBasic.Devices.Audio sound = new Microsoft.VisualBasic.Devices.Audio();
            try
            {
                // Only Enter triggers processing; other keys pass through and are typed normally.
                if (e.KeyChar == '\r')
                {
                    // Text containing any of these words, in any case, is cleared silently, with
                    // no message or alarm.
                    if (TrackingNumberTXT.Text.IndexOf("Peso", StringComparison.CurrentCultureIgnoreCase) >= 0 || TrackingNumberTXT.Text.IndexOf("Zona", StringComparison.CurrentCultureIgnoreCase) >= 0 || TrackingNumberTXT.Text.IndexOf("Servicio", StringComparison.CurrentCultureIgnoreCase) >= 0 || TrackingNumberTXT.Text.IndexOf("Municipio", StringComparison.CurrentCultureIgnoreCase) >= 0 || TrackingNumberTXT.Text.IndexOf("Estado", StringComparison.CurrentCultureIgnoreCase) >= 0 || TrackingNumberTXT.Text.IndexOf("Entrega", StringComparison.CurrentCultureIgnoreCase) >= 0)
                    {
                        this.TrackingNumberTXT.Text = string.Empty;
                    }
                    else
                    {
                        ErrorLbl.Text = string.Empty;
                        string tracking_number = string.Empty;
                        string batch = this.BatchTxt.Text;
                        string[] record;
                        var warehouse_id = 0;
                        //ID DE PAQUETERIA EN CATALOGO
                        var carrier_id = int.Parse(CarrierListCB.SelectedValue.ToString());
                        warehouse_id = int.Parse(WarehouseIdCB.SelectedValue.ToString());
                        if (carrier_id == 0)
                            throw new Exception("Seleccione paqueteria");
                        if (warehouse_id == 0)
                            throw new Exception("Seleccione Almacen");
                        // Each known carrier id has its own accepted lengths and extraction; ids
                        // not listed fall to the default rule.
                        switch (carrier_id)
                        {
                            case 1:
                                //FEDEX
                                if ((this.TrackingNumberTXT.Text.Length != 12) && (this.TrackingNumberTXT.Text.Length != 34))
                                    throw new Exception("Guia Invalida");
                                // A 34-character scan keeps the 12 characters from index 22, which
                                // are its last 12 (22 + 12 = 34).
                                tracking_number = this.TrackingNumberTXT.Text.Length == 12 ? this.TrackingNumberTXT.Text : this.TrackingNumberTXT.Text.Substring(22, 12);
                                break;
                            case 7:
                                if ((this.TrackingNumberTXT.Text.Length != 22))
                                    throw new Exception("Guia Invalida");
                                tracking_number = this.TrackingNumberTXT.Text;
                                break;
                            case 5:
                                // Accepts exactly 10 or 21 characters; the non-short-circuit &
                                // gives the same result as && here.
                                if ((this.TrackingNumberTXT.Text.Length != 10) & (this.TrackingNumberTXT.Text.Length != 21))
                                    throw new Exception("Guia Invalida");
                                tracking_number = this.TrackingNumberTXT.Text;

                                break;
                            case 6:
                                //DHL
                                if ((this.TrackingNumberTXT.Text.Length != 30))
                                    throw new Exception("Guia Invalida");
                                // A 30-character scan is reduced to its first 9 characters.
                                tracking_number = this.TrackingNumberTXT.Text.Substring(0, 9);
                                break;
                            case 15:
                                //ESTAFETA
                                if ((this.TrackingNumberTXT.Text.Length != 11))
                                    throw new Exception("Guia Invalida");
                                tracking_number = this.TrackingNumberTXT.Text;
                                break;
                            case 13:
                                //REDPACK
                                if ((this.TrackingNumberTXT.Text.Length != 14) && (this.TrackingNumberTXT.Text.Length != 20))
                                    throw new Exception("Guia Invalida");
                                // A 20-character scan is cut to its first 14 characters in the
                                // textbox itself, and the number is uppercased.
                                if (this.TrackingNumberTXT.Text.Length > 14)
                                    this.TrackingNumberTXT.Text = this.TrackingNumberTXT.Text.Substring(0, 14);
                                tracking_number = this.TrackingNumberTXT.Text.ToUpper();
                                break;
                            case 18:
                                //SENDEX
                                var lastnumberstartedpos = 0;
                                // Walks backward from the end to find where the trailing run of
                                // digits starts. For "ABC-00123", i stops at 4 on '-', so "00123"
                                // is kept. An all-digit scan leaves the position at 0 and keeps
                                // the whole text, while empty text stays empty and fails the
                                // length check.
                                var i = this.TrackingNumberTXT.Text.Length;
                                while ((i >= 1) )
                                {
                                    int trynumeric = 0;
                                    if (!int.TryParse(this.TrackingNumberTXT.Text[i - 1].ToString(), out trynumeric))
                                    {
                                        lastnumberstartedpos = i; break;
                                    }
                                    i -= 1;
                                }
                                this.TrackingNumberTXT.Text = this.TrackingNumberTXT.Text.Substring(lastnumberstartedpos);
                                if (this.TrackingNumberTXT.Text.Length < 3)
                                    throw new Exception("Guia Invalida");

                                tracking_number = this.TrackingNumberTXT.Text.Trim();
                                break;
                            default:
                                // Unlisted carriers only need more than five characters.
                                if ((this.TrackingNumberTXT.Text.Length <= 5) )
                                    throw new Exception("Guia Invalida");
                                tracking_number = this.TrackingNumberTXT.Text;
                                break;

                        }
                        // The duplicate check covers every row in return_manifest, not just the
                        // current batch.
                        if (_validTrackingNumber(tracking_number)== false )
                            throw new Exception("Guia Duplicada");
                        var conexion = new clsConexion();
                        record = new string[]{ tracking_number };
                        // Rows.Add fills columns by position, so the number lands in the grid's
                        // single column.
                        this.gridDevoluciones.Rows.Add(record);
                        // date_created comes from the server clock; date_sync and id_return are
                        // left NULL.
                        conexion.EjecutaConsulta(
                            "INSERT INTO return_manifest " +
                        "(batch, carrier_id, warehouse_id, user_id, date_created, date_sync, trackingnumber_return, id_return) " +
                        "VALUES (@batch, @carrier_id, @warehouse_id, @user_id, NOW(), NULL, @trackingnumber_return, NULL)", 
                        new MySqlParameter[] { new MySqlParameter("@batch", batch), new MySqlParameter("@carrier_id", carrier_id), new MySqlParameter("@warehouse_id", warehouse_id), new MySqlParameter("@user_id", this.User_ID), new MySqlParameter("@trackingnumber_return", tracking_number)
                             }, CommandType.Text);
                        // The total is the grid's row count, not a database count.
                        _getTotalShipmentManifest();
                        TrackingNumberTXT.Text = "";
                        TrackingNumberTXT.Focus();
                    }
                }
            }
            catch (Exception ex)
            {
                // Any rejection plays the alarm, shows the message in ErrorLbl and clears the box
                // for the next scan.
                sound.Play(Properties.Resources.SmokeAlarm, AudioPlayMode.Background);
                ErrorLbl.Text = ex.Message;
                TrackingNumberTXT.Text = string.Empty;
                TrackingNumberTXT.Focus();
            }
        }
        /// <summary>
        /// Returns true only when no row has this number; an empty result counts as not valid, and
        /// a null argument is queried as an empty string.
        /// </summary>
        private bool _validTrackingNumber(object tracking_number)
        {
            var conexion = new clsConexion();
            var dtResult = conexion.TraeDataTable("SELECT COUNT(id) FROM return_manifest WHERE trackingnumber_return = @trackingnumber_return",
                new MySqlParameter[] { new MySqlParameter("@trackingnumber_return", tracking_number != null ? tracking_number.ToString() : string.Empty) }, CommandType.Text);
            if(dtResult.Rows.Count ==0)
                return false;

            return int.Parse(dtResult.Rows[0][0].ToString() ) <= 0;

        }
        private void _getTotalShipmentManifest()
        {
            // N0 adds group separators, so 1234 rows show as "1,234" under a culture using commas.
            this.TotalCountTXT.Text = this.gridDevoluciones.Rows.Count.ToString("N0");
        }
        /// <summary>
        /// Starts a new batch the same way the load does, but leaves the carrier and warehouse
        /// selections as they are.
        /// </summary>
        private void _restart()
        {
            TotalCountTXT.Text = "0";
            this.gridDevoluciones.Rows.Clear();
            ErrorLbl.Text = "";
            var rnd = 0;
            var r = new System.Random();
            rnd = r.Next(10000, 99999);
            BatchTxt.Text = rnd.ToString() +  DateTime.Now.ToString("yyyyMMdd");
        }

        
    }
}
