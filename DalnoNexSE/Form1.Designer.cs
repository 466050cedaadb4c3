using DalnoNexSE.My;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;
namespace DalnoNexSE
{
  [DesignerGenerated]
  public partial class Form1 : Form
  {
    internal virtual PictureBox PIX { get; set; }

    private void PictureIndexerKC_MouseUp(PictureIndexerKC myPI, MouseEventArgs e)
    {
      PIX.Focus();
      Default1.RecalculateALL();
      PictureIndexerKC a = myPI;
      if (e.X < a.Left + a.Width * a.sngNUDfactor)
      {
        if (a.ImageIndex > 0)
        {
          if (a.ImageIndex == 30)
            a.ImageIndex = 12;
          else if (a.ImageIndex == 5)
          {
            a.ImageIndex = 2;
          }
          else
          {
            a.ImageIndex = checked((short) (a.ImageIndex - 1));
          }
        }
      }
      else if (e.X > a.Left + a.Width * (1f - a.sngNUDfactor) && a.ImageIndex < a.intHighLimit)
      {
        if (a.ImageIndex == 2)
          a.ImageIndex = 5;
        else if (a.ImageIndex == 12)
        {
          a.ImageIndex = 30;
        }
        else
        {
          a.ImageIndex = checked((short) (a.ImageIndex + 1));
        }
      }
      a = null;
      DefaultGTX.UpdateTABs();
      this.ResetValuesAll();
    }
  }
}
