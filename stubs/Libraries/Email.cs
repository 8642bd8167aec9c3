// Stand-in for the outside Email library. Contact holds a contact of the phone's store; the phone's SMS is a
// device, so SMSMessage's Send records the message (and prints it) instead of sending it.
using System;
using System.Collections.Generic;

namespace Email
{
	public class Contact
	{
		public object Value { get; set; }
	}

	// Declared by the program, never used.
	public class PimCollection
	{
	}

	public class SMSMessage
	{
		public static readonly List<SMSMessage> Sent = new List<SMSMessage>();

		public SMSMessage(string number, string body)
		{
			Number = number;
			Body = body;
		}

		public string Number { get; }
		public string Body { get; }

		public void Send()
		{
			Sent.Add(this);
			Console.WriteLine("SMS to " + Number + ": " + Body);
		}
	}
}
