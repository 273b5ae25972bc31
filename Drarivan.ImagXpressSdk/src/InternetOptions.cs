/*
 * Holds a proxy and a credential object and copies them into an internal InternetOptionsData
 * record, which is handed out through Data. FtpMode writes straight to that record. Assigning
 * ProxySettings or NetworkCredentials rebuilds the proxy server, user name and password fields.
 * Changes made in place to the returned objects only reach the record when Update runs.
 */
using System;
using System.Net;

namespace Drarivan.ImagXpressSdk
{
	public class InternetOptions
	{
	    internal InternetOptionsData _data = new InternetOptionsData();

		private NetworkCredential _networkCredentials = new NetworkCredential();

		private WebProxy _proxySettings = new WebProxy();

		public InternetOptions()
		{

			InitializeData();
			FillData();

		}

		private void InitializeData()
		{

			_data.ftpMode = FtpMode.Active;
			_data.proxyServer = string.Empty;
			_data.userName = string.Empty;
			_data.password = string.Empty;

		}

		/// <summary>
		/// Needed after the WebProxy or NetworkCredential objects are changed in place, since only
		/// the setters rebuild the record on their own.
		/// </summary>
		internal void Update()
		{
             FillData();
		}

		private void FillData()
		{

			// A null proxy, or a proxy with no Address, yields an empty server string.
			Uri proxyLocation = _proxySettings != null ? _proxySettings.Address : null;
			if(proxyLocation != null)
			{
				_data.proxyServer = proxyLocation.Authority;
			}
			else
			{
				_data.proxyServer = string.Empty;
			}

			// Assigning null to NetworkCredentials clears the user name and password instead of
			// failing.
			if(_networkCredentials != null)
			{
				_data.userName = _networkCredentials.UserName;
				_data.password = _networkCredentials.Password;
			}
			else
			{
				_data.userName = string.Empty;
				_data.password = string.Empty;
			}

		}
		
		internal InternetOptionsData Data
		{
			get
			{
				return _data;
			}
		}

		public FtpMode FtpMode
		{
			get
			{
				return _data.ftpMode;
			}
			set
			{
				_data.ftpMode = value;
			}
		}

		public WebProxy ProxySettings
		{
			get
			{
				return _proxySettings;
			}
			set
			{
				_proxySettings = value;
				FillData();
			}
		}

		public NetworkCredential NetworkCredentials
		{
			get
			{
				return _networkCredentials;
			}
			set
			{
				_networkCredentials = value;
				FillData();
			}
		}
	}
}
