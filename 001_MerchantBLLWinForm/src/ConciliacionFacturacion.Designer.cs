namespace MerchantBLLWinForm
{
    partial class ConciliacionFacturacion
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // ConciliacionFacturacion
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(800, 450);
            this.Name = "ConciliacionFacturacion";
            this.RootElement.ApplyShapeToControl = true;
            this.Text = "Conciliación Facturación";
            this.ThemeName = "Fluent";
            this.ResumeLayout(false);

        }
    }
}
