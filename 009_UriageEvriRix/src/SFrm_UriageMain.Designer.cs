namespace Uriage_EvriRix
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class SFrm_UriageMain : System.Windows.Forms.Form
    {
        private void Btn_Write_Click(object sender, System.EventArgs e)
        {
            try
            {
                WriteData();
            }
            catch (System.Exception e_Write_Err)
            {
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(e_Write_Err);
                System.Windows.Forms.MessageBox.Show(e_Write_Err.Message, this.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
        }
    }
}
