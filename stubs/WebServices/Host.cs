// Stand-in host for the program's web account: an HttpListener on 127.0.0.1 that hands each
// request to ASP.NET (System.Web.Hosting), which runs the .asmx services of site/ (Debian's xsp4
// does not start on Mono 6.8).
// Usage: WebServices.exe [port]   (default $VELVAVAN_WEB_PORT or 8090)
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Web;
using System.Web.Hosting;

namespace StandIns
{
	/// <summary>
	/// Runs in the ASP.NET application domain and processes one request at a time there.
	/// </summary>
	public class AspNetHost : MarshalByRefObject
	{
		public override object InitializeLifetimeService()
		{
			return null;
		}

		public byte[] Process(string verb, string path, string query, string[] headerNames, string[] headerValues, byte[] body, out int status, out string contentType)
		{
			Request request = new Request(verb, path, query, headerNames, headerValues, body);
			HttpRuntime.ProcessRequest(request);
			request.Done.WaitOne(30000);
			status = request.Status;
			contentType = request.ContentType;
			return request.Output.ToArray();
		}

		private class Request : SimpleWorkerRequest
		{
			private readonly string verb;
			private readonly string[] headerNames, headerValues;
			private readonly byte[] body;
			public readonly MemoryStream Output = new MemoryStream();
			public readonly ManualResetEvent Done = new ManualResetEvent(false);
			public int Status = 200;
			public string ContentType = "text/xml; charset=utf-8";

			public Request(string verb, string path, string query, string[] headerNames, string[] headerValues, byte[] body)
				: base(path.TrimStart('/'), query, new StringWriter())
			{
				this.verb = verb;
				this.headerNames = headerNames;
				this.headerValues = headerValues;
				this.body = body;
			}

			private string Header(string name)
			{
				for (int i = 0; i < headerNames.Length; i++)
				{
					if (string.Equals(headerNames[i], name, StringComparison.OrdinalIgnoreCase))
						return headerValues[i];
				}
				return null;
			}

			public override string GetHttpVerbName() { return verb; }
			public override string GetKnownRequestHeader(int index) { return Header(GetKnownRequestHeaderName(index)); }
			public override string GetUnknownRequestHeader(string name) { return Header(name); }

			public override string[][] GetUnknownRequestHeaders()
			{
				List<string[]> unknown = new List<string[]>();
				for (int i = 0; i < headerNames.Length; i++)
				{
					if (GetKnownRequestHeaderIndex(headerNames[i]) < 0)
						unknown.Add(new[] { headerNames[i], headerValues[i] });
				}
				return unknown.ToArray();
			}

			public override byte[] GetPreloadedEntityBody() { return body; }
			public override bool IsEntireEntityBodyIsPreloaded() { return true; }
			public override int ReadEntityBody(byte[] buffer, int size) { return 0; }
			public override string GetRemoteAddress() { return "127.0.0.1"; }
			public override string GetLocalAddress() { return "127.0.0.1"; }
			public override void SendStatus(int statusCode, string statusDescription) { Status = statusCode; }

			public override void SendKnownResponseHeader(int index, string value)
			{
				if (index == HeaderContentType)
					ContentType = value;
			}

			public override void SendUnknownResponseHeader(string name, string value) { }
			public override void SendResponseFromMemory(byte[] data, int length) { Output.Write(data, 0, length); }
			public override void FlushResponse(bool finalFlush) { }
			public override void EndOfRequest() { Done.Set(); }
		}
	}

	public static class Host
	{
		public static void Main(string[] args)
		{
			string port = args.Length > 0 ? args[0] : Environment.GetEnvironmentVariable("VELVAVAN_WEB_PORT") ?? "8090";
			string site = Path.Combine(Path.GetDirectoryName(typeof(Host).Assembly.Location), "site");
			Directory.CreateDirectory(Path.Combine(site, "App_Data"));
			File.Copy(Path.Combine(site, "..", "PrivateKey.xml"), Path.Combine(site, "App_Data", "PrivateKey.xml"), true);
			AspNetHost host = (AspNetHost) ApplicationHost.CreateApplicationHost(typeof(AspNetHost), "/", site);
			HttpListener listener = new HttpListener();
			listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
			listener.Start();
			Console.WriteLine("web services on http://127.0.0.1:" + port + "/, state in " + Path.Combine(site, "App_Data"));
			while (true)
			{
				HttpListenerContext context = listener.GetContext();
				try
				{
					byte[] body;
					using (MemoryStream read = new MemoryStream())
					{
						context.Request.InputStream.CopyTo(read);
						body = read.ToArray();
					}
					string[] names = context.Request.Headers.AllKeys;
					string[] values = Array.ConvertAll(names, name => context.Request.Headers[name]);
					int status;
					string contentType;
					byte[] answer = host.Process(context.Request.HttpMethod, context.Request.Url.AbsolutePath, context.Request.Url.Query.TrimStart('?'), names, values, body, out status, out contentType);
					Console.WriteLine(DateTime.Now.ToString("HH:mm:ss") + " " + context.Request.Headers["SOAPAction"] + " " + status);
					context.Response.StatusCode = status;
					context.Response.ContentType = contentType;
					context.Response.ContentLength64 = answer.Length;
					context.Response.OutputStream.Write(answer, 0, answer.Length);
				}
				catch (Exception e)
				{
					Console.WriteLine(e);
					context.Response.StatusCode = 500;
				}
				finally
				{
					context.Response.Close();
				}
			}
		}
	}
}
