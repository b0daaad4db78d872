// The four web services of the program's account (stand-ins), with the namespaces, SOAP actions
// and header of the program's proxies (009_VelvaVan/src/VelvaVan/mserver*WS). Their state is kept
// in site/App_Data: account.txt ("username;password", made as velvavan;secret when missing),
// settings.xml and timestamp.txt, statuses.txt, contacts.txt, calls.log.
using System;
using System.Data;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System.Web;
using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace StandIns
{
	/// <summary>
	/// Each service method except GetVersion passes its SOAP header's Username and Password to
	/// Account.Check, which decrypts them with App_Data/PrivateKey.xml, compares them with
	/// account.txt and logs the call to calls.log; a missing header gives null fields, which fail
	/// like any value that does not decrypt. UpdateWebSettings serializes the filtered
	/// WebSettingsItem to settings.xml and writes a time stamp to timestamp.txt, and GetTimeStamp
	/// and PopulateWebSettings read these back. PopulateWebSettings turns the kept settings, or
	/// defaults of one ring with calls from anyone, into three DataTables. The statuses service
	/// stores its string as it is, while the contacts service stores one semicolon line per
	/// contact, which GenerateContactsFile rewrites into a file named after the account's user
	/// name. GetVersion checks nothing and always answers NOT_ACTIVATED, and the three header
	/// classes differ only in their XML namespace.
	/// </summary>
	public enum SettingsErrors
	{
		NO_ERROR,
		WRONG_USER_PASS,
		NOT_ACTIVATED,
		EXCEPTION
	}

	/// <summary>
	/// The account's state files, and the check of the name and password that arrive RSA-encrypted
	/// (UTF-16, the program's My.Resources.PublicKey) in the header.
	/// </summary>
	public static class Account
	{
		public static string Folder
		{
			get { return Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data"); }
		}

		public static string Read(string name, string otherwise)
		{
			string path = Path.Combine(Folder, name);
			return File.Exists(path) ? File.ReadAllText(path).Trim() : otherwise;
		}

		public static void Write(string name, string content)
		{
			File.WriteAllText(Path.Combine(Folder, name), content);
		}

		public static void Log(string call)
		{
			File.AppendAllText(Path.Combine(Folder, "calls.log"), DateTime.Now.ToString("s") + " " + call + Environment.NewLine);
		}

		public static SettingsErrors Check(string encryptedUser, string encryptedPassword, string call)
		{
			if (!File.Exists(Path.Combine(Folder, "account.txt")))
				Write("account.txt", "velvavan;secret");
			string[] account = Read("account.txt", "").Split(';');
			bool right = account.Length == 2 && Decrypt(encryptedUser) == account[0] && Decrypt(encryptedPassword) == account[1];
			Log(call + (right ? "" : " WRONG_USER_PASS"));
			return right ? SettingsErrors.NO_ERROR : SettingsErrors.WRONG_USER_PASS;
		}

		private static string Decrypt(string encrypted)
		{
			try
			{
				using (RSACryptoServiceProvider rsa = new RSACryptoServiceProvider())
				{
					rsa.FromXmlString(Read("PrivateKey.xml", ""));
					return Encoding.Unicode.GetString(rsa.Decrypt(Convert.FromBase64String(encrypted), false));
				}
			}
			catch (Exception)
			{
				return null;
			}
		}
	}

	[XmlType(Namespace = SettingsWebService.NS)]
	[XmlRoot(Namespace = SettingsWebService.NS, IsNullable = false)]
	public class AuthSOAPHeader : SoapHeader
	{
		public string Username;
		public string Password;
	}

	[XmlType(Namespace = SettingsWebService.NS)]
	public class GetTimeStampWebSettingsResult
	{
		public SettingsErrors ErrorCode;
		public string TimeStamp;
	}

	[XmlType(Namespace = SettingsWebService.NS)]
	public class UpdateWebSettingsResult
	{
		public SettingsErrors ErrorCode;
		public object Data;
		public string TimeStamp;
	}

	[XmlType(Namespace = SettingsWebService.NS)]
	public class ForwardListItem
	{
		public string Name;
		public string Phone;
		public int SpeedDial;
		public bool SmartPhone;
	}

	[XmlType(Namespace = SettingsWebService.NS)]
	public class WebSettingsItem
	{
		public string SIMPIN;
		public bool SkypeToPhoneDisable;
		public bool MyPhoneIsSmartPhone;
		public string RedirectNumber;
		public int RingsBeforeRedirect;
		public bool ReceiveCallsFromAny;
		public bool RedirectonlytoSkype;
		public string RedirectSkypeName;
		public string TimeStamp;
		public bool PBX_Mode;
		public string[] ReceiveList;
		[XmlArrayItem(IsNullable = false)]
		public ForwardListItem[] ForwardList;
	}

	[XmlType(Namespace = SettingsWebService.NS)]
	public class PopulateWebServiceResult
	{
		public SettingsErrors ErrorCode;
		public DataSet dsSettings;
	}

	[WebService(Namespace = NS)]
	[WebServiceBinding(Name = "SettingsWebServiceSoap", Namespace = NS)]
	public class SettingsWebService : WebService
	{
		public const string NS = "http://mserver.velvavan.example/";
		public AuthSOAPHeader AuthSOAPHeaderValue;

		private SettingsErrors Check(string call)
		{
			AuthSOAPHeader header = AuthSOAPHeaderValue ?? new AuthSOAPHeader();
			return Account.Check(header.Username, header.Password, call);
		}

		[WebMethod, SoapHeader("AuthSOAPHeaderValue")]
		[SoapDocumentMethod(NS + "GetTimeStamp", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public GetTimeStampWebSettingsResult GetTimeStamp()
		{
			GetTimeStampWebSettingsResult result = new GetTimeStampWebSettingsResult();
			result.ErrorCode = Check("GetTimeStamp");
			result.TimeStamp = Account.Read("timestamp.txt", "");
			return result;
		}

		/// <summary>
		/// Keeps the settings sent and answers their new time stamp. Only real entries are kept, as
		/// a server keeps rows: no empty receive numbers, no forward items without a name.
		/// </summary>
		[WebMethod, SoapHeader("AuthSOAPHeaderValue")]
		[SoapDocumentMethod(NS + "UpdateWebSettings", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public UpdateWebSettingsResult UpdateWebSettings(WebSettingsItem settings)
		{
			UpdateWebSettingsResult result = new UpdateWebSettingsResult();
			result.ErrorCode = Check("UpdateWebSettings");
			if (result.ErrorCode == SettingsErrors.NO_ERROR)
			{
				settings.ReceiveList = Array.FindAll(settings.ReceiveList ?? new string[0], number => number != null);
				settings.ForwardList = Array.FindAll(settings.ForwardList ?? new ForwardListItem[0], item => item != null && item.Name != null);
				using (StringWriter xml = new StringWriter())
				{
					new XmlSerializer(typeof(WebSettingsItem)).Serialize(xml, settings);
					Account.Write("settings.xml", xml.ToString());
				}
				result.TimeStamp = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss");
				Account.Write("timestamp.txt", result.TimeStamp);
			}
			return result;
		}

		/// <summary>
		/// The kept settings as the DataSet the program applies: Settings, ReceiveList, ForwardList.
		/// </summary>
		[WebMethod, SoapHeader("AuthSOAPHeaderValue")]
		[SoapDocumentMethod(NS + "PopulateWebSettings", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public PopulateWebServiceResult PopulateWebSettings()
		{
			PopulateWebServiceResult result = new PopulateWebServiceResult();
			result.ErrorCode = Check("PopulateWebSettings");
			if (result.ErrorCode != SettingsErrors.NO_ERROR)
				return result;
			WebSettingsItem settings = new WebSettingsItem();
			settings.RingsBeforeRedirect = 1;
			settings.ReceiveCallsFromAny = true;
			string kept = Path.Combine(Account.Folder, "settings.xml");
			if (File.Exists(kept))
			{
				using (StreamReader xml = new StreamReader(kept))
					settings = (WebSettingsItem) new XmlSerializer(typeof(WebSettingsItem)).Deserialize(xml);
			}
			DataSet data = new DataSet("Settings");
			DataTable table = data.Tables.Add("Settings");
			foreach (string column in new[] { "SIMPIN", "REDIRECTNUMBER", "REDIRECTSKYPENAME", "SETUPTIMESTAMP" })
				table.Columns.Add(column, typeof(string));
			foreach (string column in new[] { "SKYPETOPHONE", "RECEIVECALLSFROMANY", "REDIRECTONLYTO", "MYPHONEISSMART", "PBX_MODE" })
				table.Columns.Add(column, typeof(bool));
			table.Columns.Add("RINGSBEFOREREDIRECT", typeof(int));
			table.Rows.Add(settings.SIMPIN ?? "", settings.RedirectNumber ?? "", settings.RedirectSkypeName ?? "", Account.Read("timestamp.txt", ""),
				settings.SkypeToPhoneDisable, settings.ReceiveCallsFromAny, settings.RedirectonlytoSkype, settings.MyPhoneIsSmartPhone, settings.PBX_Mode, settings.RingsBeforeRedirect);
			DataTable receive = data.Tables.Add("ReceiveList");
			receive.Columns.Add("PHONENUMBER", typeof(string));
			foreach (string number in settings.ReceiveList ?? new string[0])
				receive.Rows.Add(number);
			DataTable forward = data.Tables.Add("ForwardList");
			forward.Columns.Add("NAME", typeof(string));
			forward.Columns.Add("PHONENUMBER", typeof(string));
			forward.Columns.Add("SPEEDDIAL", typeof(int));
			forward.Columns.Add("SMARTPHONE", typeof(bool));
			foreach (ForwardListItem item in settings.ForwardList ?? new ForwardListItem[0])
				forward.Rows.Add(item.Name, item.Phone, item.SpeedDial, item.SmartPhone);
			result.dsSettings = data;
			return result;
		}
	}

	[XmlType(TypeName = "AuthSOAPHeader", Namespace = StatusesWebService.NS)]
	[XmlRoot("AuthSOAPHeader", Namespace = StatusesWebService.NS, IsNullable = false)]
	public class StatusesHeader : SoapHeader
	{
		public string Username;
		public string Password;
	}

	[WebService(Namespace = NS)]
	[WebServiceBinding(Name = "StatusesWebServiceSoap", Namespace = NS)]
	public class StatusesWebService : WebService
	{
		public const string NS = "http://tempuri.org/";
		public StatusesHeader AuthSOAPHeaderValue;

		/// <summary>
		/// Keeps the "speed dial,status,..." list of the contacts' statuses.
		/// </summary>
		[WebMethod, SoapHeader("AuthSOAPHeaderValue")]
		[SoapDocumentMethod(NS + "UpdateContactsStatuses", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public SettingsErrors UpdateContactsStatuses(string statuses)
		{
			StatusesHeader header = AuthSOAPHeaderValue ?? new StatusesHeader();
			SettingsErrors error = Account.Check(header.Username, header.Password, "UpdateContactsStatuses(statuses)");
			if (error == SettingsErrors.NO_ERROR)
				Account.Write("statuses.txt", statuses ?? "");
			return error;
		}
	}

	[XmlType(TypeName = "AuthSOAPHeader", Namespace = ContactsWebService.NS)]
	[XmlRoot("AuthSOAPHeader", Namespace = ContactsWebService.NS, IsNullable = false)]
	public class ContactsHeader : SoapHeader
	{
		public string Username;
		public string Password;
	}

	[XmlType(Namespace = ContactsWebService.NS)]
	public class ContactListItem
	{
		public int CONTACTID;
		public int USERID;
		public string DISPLAYNAME;
		public string FULLNAME;
		public string HANDLE;
		public int SPEEDDIAL;
	}

	[WebService(Namespace = NS)]
	[WebServiceBinding(Name = "ContactsWebServiceSoap", Namespace = NS)]
	public class ContactsWebService : WebService
	{
		public const string NS = "http://service.example/";
		public ContactsHeader AuthSOAPHeaderValue;

		/// <summary>
		/// Keeps the contacts sent, a "id;handle;display name;full name;speed dial" line each.
		/// </summary>
		[WebMethod, SoapHeader("AuthSOAPHeaderValue")]
		[SoapDocumentMethod(NS + "UpdateContactsStatuses", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public SettingsErrors UpdateContactsStatuses([XmlArrayItem(IsNullable = false)] ContactListItem[] Contacts)
		{
			ContactsHeader header = AuthSOAPHeaderValue ?? new ContactsHeader();
			SettingsErrors error = Account.Check(header.Username, header.Password, "UpdateContactsStatuses(contacts)");
			if (error == SettingsErrors.NO_ERROR)
			{
				StringBuilder lines = new StringBuilder();
				foreach (ContactListItem contact in Contacts ?? new ContactListItem[0])
					lines.AppendFormat("{0};{1};{2};{3};{4}\n", contact.CONTACTID, contact.HANDLE, contact.DISPLAYNAME, contact.FULLNAME, contact.SPEEDDIAL);
				Account.Write("contacts.txt", lines.ToString());
			}
			return error;
		}

		/// <summary>
		/// Makes the contacts file the phone dialer downloads from the account, "account.htm": a
		/// "speed dial;name;;handle;" line for each contact kept.
		/// </summary>
		[WebMethod, SoapHeader("AuthSOAPHeaderValue")]
		[SoapDocumentMethod(NS + "GenerateContactsFile", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public SettingsErrors GenerateContactsFile()
		{
			ContactsHeader header = AuthSOAPHeaderValue ?? new ContactsHeader();
			SettingsErrors error = Account.Check(header.Username, header.Password, "GenerateContactsFile()");
			if (error == SettingsErrors.NO_ERROR)
			{
				StringBuilder lines = new StringBuilder();
				foreach (string line in Account.Read("contacts.txt", "").Split('\n'))
				{
					string[] contact = line.Split(';');
					if (contact.Length == 5)
						lines.AppendFormat("{0};{1};;{2};\n", contact[4], contact[2] != "" ? contact[2] : contact[3], contact[1]);
				}
				Account.Write(Account.Read("account.txt", "").Split(';')[0] + ".htm", lines.ToString());
			}
			return error;
		}
	}

	/// <summary>
	/// The client reads VersionResult's elements in the namespace its proxy declares.
	/// </summary>
	[XmlType(Namespace = "https://ms1.example/")]
	public class VersionResult
	{
		public SettingsErrors ErrorCode;
		public byte Version;
	}

	/// <summary>
	/// The product's licence server. This stand-in always refuses: no modem is activated here.
	/// </summary>
	[WebService(Namespace = NS)]
	[WebServiceBinding(Name = "VersionWebServiceSoap", Namespace = NS)]
	public class VersionWebService : WebService
	{
		public const string NS = "https://ms1.velvavan.example/";

		[WebMethod]
		[SoapDocumentMethod(NS + "GetVersion", RequestNamespace = NS, ResponseNamespace = NS, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public VersionResult GetVersion(string IMEI)
		{
			Account.Log("GetVersion " + IMEI + " NOT_ACTIVATED");
			VersionResult result = new VersionResult();
			result.ErrorCode = SettingsErrors.NOT_ACTIVATED;
			return result;
		}
	}
}
