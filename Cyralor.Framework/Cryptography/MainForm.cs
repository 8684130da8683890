namespace Cyralor.Framework.Cryptography
{
    /// <summary>
    /// Owner of the resources SecurityUtils reads its key image from ("CatImage1.Image").
    /// The image is not part of the sources, so this type carries no resources.
    /// </summary>
    internal class MainForm
    {
    }
}
