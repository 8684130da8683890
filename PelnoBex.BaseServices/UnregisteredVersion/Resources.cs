namespace BaseServices.Properties
{
	/// <summary>
	/// The assembly's image resources. The logo art is not in the sources: CATLogo is a blank
	/// placeholder of the logo box's size.
	/// </summary>
	internal class Resources
	{
		internal static System.Drawing.Bitmap CATLogo
		{
			get
			{
				System.Drawing.Bitmap bmpLogo = new System.Drawing.Bitmap(240, 80);
				using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(bmpLogo))
				{
					g.Clear(System.Drawing.Color.White);
				}
				return bmpLogo;
			}
		}
	}
}
