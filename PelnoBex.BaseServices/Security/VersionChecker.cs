/*
 * Compares the running assembly's version with the latest version reported by a remote product
 * service. The constructor records the local version, sets the remote version equal to it, and
 * queues a lookup on the thread pool that overwrites the remote version when it completes. Until
 * then, or if the lookup fails, NewVersionAvailable returns an empty string.
 */
using System;
using System.Threading;

using PelnoBex.BaseServices.RegistryHelper;

namespace PelnoBex.BaseServices.Security
{
  public class VersionChecker
  {
    private Version m_LocalVersion;
    private Version m_RemoteVersion;


    public VersionChecker()
    {
      m_LocalVersion =
        System.Reflection.Assembly.GetExecutingAssembly().GetName().Version;

      m_RemoteVersion = m_LocalVersion;

      ThreadPool.QueueUserWorkItem( this.GetRemoteVersionCallback );
    }

    /// <summary>
    /// The Italian notice is returned only when the remote version is strictly greater; an equal or
    /// older one gives an empty string.
    /// </summary>
    public string NewVersionAvailable()
    {
      string sMessage = "";

      if( m_RemoteVersion > m_LocalVersion )
        sMessage = "Nuovo aggiornamento disponibile.";

      return sMessage;
    }


    /// <summary>
    /// Any failure is swallowed, which leaves the remote version equal to the local one.
    /// </summary>
    private void GetRemoteVersionCallback( object state )
    {
      try
      {
        global::BaseServices.RegisterProduct.RegisterProduct oProduct =
          new global::BaseServices.RegisterProduct.RegisterProduct();

        string sUrl = RegistryAccessor
          .GetLocalMachineStringValueWithDefault( @"RegAgentSite", "" );

        // The service URL is replaced only when the registry value is non-empty; otherwise the
        // proxy keeps its own URL.
        if( sUrl.Length != 0 )
          oProduct.Url = sUrl;

        string sCatVersion = "";
        string sProduct = "CATGenericWizard";

        try
        {
          Int64 i64Mjr = 0;
          Int64 i64Mnr = 0;

          Int64.TryParse(
            RegistryAccessor.GetLocalMachineStringValueWithDefault(
              @"Software\catwesuite\cat_install", "MajorVersion", "1" ),
            out i64Mjr );
          Int64.TryParse(
            RegistryAccessor.GetLocalMachineStringValueWithDefault(
              @"Software\catwesuite\cat_install", "MinorVersion", "1" ),
            out i64Mnr );

          sProduct = RegistryAccessor.GetLocalMachineStringValueWithDefault(
              @"Software\catwesuite\installer", "ProductCode", "CATGenericWizard" );

          // If TryParse fails the number stays 0, while a missing value falls back to "1". Major 2
          // and minor 5 give "2|5".
          sCatVersion = i64Mjr.ToString() + "|" + i64Mnr.ToString();
        }
        catch
        { }

        m_RemoteVersion =
          oProduct.GetLatestVersionNumber( sProduct, sCatVersion );
      }
      catch
      { }
    }

  }
}
