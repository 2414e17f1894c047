using System;
using System.Web.Configuration;

namespace Dalrivex.GraphicsMill.WebControls
{
	/// <summary>
	/// Where the controls take their client scripts from: the web resources of this assembly, or the
	/// folder that the appSetting "GraphicsMill.ClientScriptsLocation" of web.config names.
	/// </summary>
	internal sealed class Configuration
	{
		private static Configuration _instance;

		private string _clientScriptsLocation;

		private Configuration()
		{
			_clientScriptsLocation = WebConfigurationManager.AppSettings["GraphicsMill.ClientScriptsLocation"];
		}

		public static Configuration GetInstance()
		{
			if (_instance == null)
				_instance = new Configuration();
			return _instance;
		}

		/// <summary>
		/// True when no scripts folder is set.
		/// </summary>
		public bool UseEmebeddedScripts
		{
			get
			{
				return String.IsNullOrEmpty(_clientScriptsLocation);
			}
		}

		/// <summary>
		/// The URL of the scripts folder, ending in '/'.
		/// </summary>
		public string ClientScriptsLocation
		{
			get
			{
				return _clientScriptsLocation;
			}
		}
	}
}
