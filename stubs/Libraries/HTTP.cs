// Stand-in for the outside HTTP library, handing on to System.Net. The body written to GetStream() and the
// headers added after it are kept until GetResponse() sends the request; the answer is read whole and its
// connection let go at once, as the program leaves some answers unclosed. Mono's requests honour the
// http_proxy variable, which points them at the gateway stand-in.
using System.IO;
using System.Net;

namespace HTTP
{
	public class WebRequest
	{
		readonly HttpWebRequest request;
		readonly MemoryStream body = new MemoryStream();

		public WebRequest(string url)
		{
			request = (HttpWebRequest)System.Net.WebRequest.Create(url);
		}

		public string Method
		{
			get { return request.Method; }
			set { request.Method = value; }
		}

		public int TimeOut
		{
			get { return request.Timeout; }
			set { request.Timeout = value; }
		}

		public string ContentType
		{
			get { return request.ContentType; }
			set { request.ContentType = value; }
		}

		public Stream GetStream()
		{
			return body;
		}

		public void AddHeader(string name, string value)
		{
			request.Headers.Add(name, value);
		}

		public object GetResponse()
		{
			byte[] data = body.ToArray();
			request.ContentLength = data.Length;
			using (Stream stream = request.GetRequestStream())
				stream.Write(data, 0, data.Length);
			using (System.Net.WebResponse response = request.GetResponse())
			{
				Answer answer = new Answer { Headers = response.Headers.ToString() };
				response.GetResponseStream().CopyTo(answer.Body);
				answer.Body.Position = 0;
				return answer;
			}
		}
	}

	class Answer
	{
		public string Headers;
		public readonly MemoryStream Body = new MemoryStream();
	}

	public class WebResponse
	{
		public object Value { get; set; }

		// The answer's headers as text, one "Name: value" a line.
		public string Headers
		{
			get { return ((Answer)Value).Headers; }
		}

		public Stream GetStream()
		{
			return ((Answer)Value).Body;
		}

		public void Close()
		{
			((Answer)Value).Body.Close();
		}
	}
}
