/*
 * Wraps a SOAP web service for reading report types, products, characteristics and languages, and
 * for rendering a report image. Initialize must run first: it loads the address from a
 * QDASConnection config file and probes it with an HTTP GET. Only on success does it set
 * serverAddress, which every query method assigns as the proxy Url. Each query method opens its
 * own session with WebConnect, walks a first/next enumeration until a call returns non-zero, and
 * disconnects. Any failure inside a query leads to a best-effort WebDisconnect and is rethrown as
 * TorvoBexException with only the message.
 */
using WELDETRO.RENSATROService;

using System;
using System.Linq;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;

using System.IO;
using System.Net;

using System.Xml.Linq;

using System.ServiceModel;
using System.ServiceModel.Channels;


namespace WELDETRO
{
	public class TorvoBex
	{
		/// <summary>
		/// Built in Initialize with no transport security. Of the query methods, only getProducts
		/// passes it to the proxy.
		/// </summary>
		private Binding binding;
		/// <summary>
		/// Endpoint for getProducts: the configured RemoteAddress with /streaming appended.
		/// </summary>
		private EndpointAddress remoteAddress;
		/// <summary>
		/// Equals int.MaxValue (2^31 - 1), the ceiling used for every reader quota.
		/// </summary>
		private const int maxNumber = 2147483647;
		/// <summary>
		/// Day, hour, minute and second parts of each binding timeout: 0, 0, 30, 0 gives 30
		/// minutes.
		/// </summary>
		private const int maxDays = 0;
		private const int maxHours = 0;
		private const int maxMinutes = 30;
		private const int maxSeconds = 0;
		/// <summary>
		/// Replaced by a fresh instance on every call of getConnectionPath, setConnectionPath and
		/// Initialize.
		/// </summary>
		private QDASConnection connection;
		/// <summary>
		/// Becomes the proxy Url in every query method. It stays null until an Initialize call
		/// passes the availability probe, and a later failed probe leaves the earlier value in
		/// place.
		/// </summary>
		private string serverAddress;

		/// <summary>
		/// Set only by Initialize, from the availability probe.
		/// </summary>
		public bool isConnected { get; set; }

		/// <summary>
		/// Returns true when a GET to Url gets a response and false when GetResponse throws
		/// WebException. HTTP error statuses surface as WebException, so they also give false.
		/// Exceptions of other types, including those from WebRequest.Create for a malformed Url,
		/// reach the caller.
		/// </summary>
		public bool WebSiteIsAvailable(string Url)
		{
			// Used to build entire input
			string strInput = string.Empty;

			// Prepare web request...
			HttpWebRequest myRequest = (HttpWebRequest)WebRequest.Create(Url);
			// The current process's default credentials are offered if the server asks for
			// authentication.
			myRequest.Credentials = CredentialCache.DefaultCredentials;
			// Set the method of the request to GET.
			myRequest.Method = "GET";

			// The response is disposed at once, since only whether it arrives matters.
			try
			{
				// Send the request to the Internet resource and return
				// the response.
				using (myRequest.GetResponse()) { }
			}
			catch (WebException we)
			{
				// Only one request is made, so strInput holds at most one message, and any
				// non-empty value means failure.
				strInput = strInput + (strInput.Length > 0 ? "\n" : "") + we.Message;
			}

			// Return true if input string empty...
			return (strInput.Length == 0);
		}

		/// <summary>
		/// Reads the config file, creating it with defaults when absent, and returns RemoteAddress.
		/// It does not probe the server or change binding or serverAddress. Errors from reading the
		/// file propagate unwrapped.
		/// </summary>
		public string getConnectionPath(string configFilePathName)
		{
			connection = new QDASConnection();
			connection.Initialize(configFilePathName);

			return connection.RemoteAddress;
		}

		/// <summary>
		/// Saves the base address plus the service path to the config file. The binding and
		/// serverAddress are not rebuilt until Initialize is called again.
		/// </summary>
		public bool setConnectionPath(string configFilePathName, string _webAddress)
		{
			connection = new QDASConnection();
			return connection.setConnectionPath(configFilePathName, _webAddress);
		}

		/// <summary>
		/// Loads the config, probes RemoteAddress and, only when it answers, builds the binding and
		/// endpoint. On a failed probe it returns false without touching binding, remoteAddress or
		/// serverAddress, so values from an earlier success remain.
		/// </summary>
		public bool Initialize(string configFilePathName)
		{
			connection = new QDASConnection();
			connection.Initialize(configFilePathName);

			isConnected = WebSiteIsAvailable(connection.RemoteAddress);
			if (!isConnected)
			{
				return false;
			}

			// If here, then create binding...
			binding = new BasicHttpBinding(BasicHttpSecurityMode.None);
			serverAddress = connection.RemoteAddress;
			// For a RemoteAddress R the endpoint is R/streaming, while serverAddress keeps R
			// unchanged.
			remoteAddress = new EndpointAddress($"{connection.RemoteAddress}/streaming");
			((BasicHttpBinding)binding).MaxReceivedMessageSize = 2147483647L;
			((BasicHttpBinding)binding).MaxBufferPoolSize = 2147483647L;
			((BasicHttpBinding)binding).ReaderQuotas.MaxArrayLength = maxNumber;
			((BasicHttpBinding)binding).ReaderQuotas.MaxBytesPerRead = maxNumber;
			((BasicHttpBinding)binding).ReaderQuotas.MaxDepth = maxNumber;
			((BasicHttpBinding)binding).ReaderQuotas.MaxNameTableCharCount = maxNumber;
			((BasicHttpBinding)binding).ReaderQuotas.MaxStringContentLength = maxNumber;
			// Each timeout is 0 days, 0 hours, 30 minutes and 0 seconds, so an open, send, receive
			// or close may take up to 30 minutes.
			binding.CloseTimeout = new TimeSpan(maxDays, maxHours, maxMinutes, maxSeconds);
			binding.OpenTimeout = new TimeSpan(maxDays, maxHours, maxMinutes, maxSeconds);
			binding.ReceiveTimeout = new TimeSpan(maxDays, maxHours, maxMinutes, maxSeconds);
			binding.SendTimeout = new TimeSpan(maxDays, maxHours, maxMinutes, maxSeconds);

			return true;
		}

		/// <summary>
		/// Writes the given report types as a C++ std::vector initializer to a fixed path, one {
		/// "name", id } entry per line. The writer is closed only on success, and any error is
		/// rethrown as a plain Exception that keeps just the message.
		/// </summary>
		private void generateReportTypesCode(List<TorvoBexType> reportTypes)
		{
			try
			{
				StreamWriter outputFile = new StreamWriter("C:\\Temp\\TorvoBexTypes.cpp");
				outputFile.WriteLine("std::vector<QDASWebReportType> reportTypes = {");

				int index = 0;
				foreach (TorvoBexType reportType in reportTypes)
				{
					// The last entry gets no trailing comma: with three types, indices 0 and 1 end
					// in a comma and index 2 does not. An empty list writes only the opening and
					// closing lines.
					if (index == reportTypes.Count - 1)
					{
						outputFile.WriteLine("{ \"" + reportType.name + "\", " + reportType.id + " }");
					}
					else
					{
						outputFile.WriteLine("{ \"" + reportType.name + "\", " + reportType.id + " },");
					}
					index++;
				}
				outputFile.WriteLine("};");

				outputFile.Close();
			}
			catch (Exception exc)
			{
				throw new Exception(exc.Message);
			}
		}

		/// <summary>
		/// Lists the report graphics of parameters.moduleID in service order. GetFirstGraphic must
		/// succeed, so a returned list always has at least one entry. GetNextGraphic is then called
		/// until it returns non-zero.
		/// </summary>
		public List<TorvoBexType> getReportTypes(QDASConnectionParameters parameters)
		{
			IQdas_Web_Serviceservice qdas = null;
			int retInt = 0;
			int sessID = 0;

			try
			{
				DateTime t1 = DateTime.Now;

				// Built with the parameterless proxy constructor, with only its Url redirected to
				// serverAddress. Neither binding nor remoteAddress is used here.
				qdas = new IQdas_Web_Serviceservice();
				string url = qdas.Url;
				qdas.Url = serverAddress;

				// Any non-zero code from WebConnect counts as failure. sessID is an out value and
				// is later passed to the cleanup disconnect in the catch.
				retInt = qdas.WebConnect(parameters.moduleID, parameters.languageID, parameters.username, parameters.password, null, out sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to connect to the Q-DAS web service.");
				}

				int ChartID;
				string ChartName;
				retInt = qdas.GetFirstGraphic(sessID, parameters.moduleID, out ChartID, out ChartName);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to get the Q-DAS report type.");
				}

				List<TorvoBexType> reportList = new List<TorvoBexType>();
				TorvoBexType reportType = new TorvoBexType
				{
					name = ChartName,
					id = ChartID
				};
				reportList.Add(reportType);

				// Any non-zero code ends the loop, so an error and the normal end of the list are
				// handled the same way.
				while (qdas.GetNextGraphic(sessID, parameters.moduleID, out ChartID, out ChartName) == 0)
				{
					reportType = new TorvoBexType
					{
						name = ChartName,
						id = ChartID
					};
					reportList.Add(reportType);
				}

				// A non-zero disconnect code throws after the list is built, so the caller gets no
				// data and the catch disconnects again.
				retInt = qdas.WebDisconnect(sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to disconnect from the Q-DAS web service.");
				}

				DateTime t2 = DateTime.Now;

				return reportList;
			}
			catch (Exception exc)
			{
				// qdas is null only if the proxy constructor threw. The cleanup disconnect's
				// return code is ignored, and an exception from it replaces the original one.
				if (qdas != null)
				{
					retInt = qdas.WebDisconnect(sessID);
				}				
				// Only the message survives: the type and stack trace of the original exception
				// are dropped.
				throw new TorvoBexException(exc.Message);
			}
		}

		/// <summary>
		/// Lists products with the two requested fields. The first part query must succeed, and
		/// each XML reply yields one QDASProduct whose id comes from the KFieldList key attribute.
		/// </summary>
		public List<QDASProduct> getProducts(QDASConnectionParameters parameters)
		{
			IQdas_Web_Serviceservice qdas = null;
			int retInt = 0;
			int sessID = 0;

			try
			{
				DateTime t1 = DateTime.Now;

				// Unlike the other query methods, this proxy gets the binding and /streaming
				// endpoint from Initialize. Its Url is then set to serverAddress as elsewhere.
				qdas = new IQdas_Web_Serviceservice(binding, remoteAddress);
				string url = qdas.Url;
				qdas.Url = serverAddress;

				retInt = qdas.WebConnect(parameters.moduleID, parameters.languageID, parameters.username, parameters.password, null, out sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to connect to the Q-DAS web service.");
				}

				int queryID;
				retInt = qdas.CreateQuery(sessID, out queryID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to create the Q-DAS query.");
				}

				string fieldList = "<FieldList><Field key='1001'/><Field key='1002'/></FieldList>"; //1001 is product name, //1002 is product description
				string product;
				retInt = qdas.GetFirstPartQuery(sessID, queryID, fieldList, out product);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to get the first Q-DAS product.");
				}

				XDocument productXDoc = XDocument.Parse(product);
				// Takes the key attribute of the first KFieldList element. A reply without that
				// element throws InvalidOperationException from First, a missing attribute throws
				// NullReferenceException, and a non-numeric key makes Convert.ToInt32 throw
				// FormatException. Each of these ends up as TorvoBexException.
				string key = productXDoc.Descendants("KFieldList").First().Attribute("key").Value;

				List<string> valueList = new List<string>();
				// Collects the first attribute of every Field element in document order, so
				// indices 0 and 1 must match the order of the requested fields. Fewer than two
				// values make the indexing below throw ArgumentOutOfRangeException.
				IEnumerable<XElement> valueOutputXml = from element in productXDoc.Descendants("Field") select element;
				foreach (XElement element in valueOutputXml)
				{
					string value = element.FirstAttribute.Value;
					valueList.Add(value);
				}

				List<QDASProduct> productList = new List<QDASProduct>();
				QDASProduct prod = new QDASProduct { name = valueList[0], description = valueList[1], id = Convert.ToInt32(key) };
				productList.Add(prod);
				// Clearing resets the indices for the next reply. Without it, the next product
				// would read the previous values at 0 and 1.
				valueList.Clear();

				// Repeats the same parsing for each further product until GetNextPartQuery returns
				// non-zero.
				while (qdas.GetNextPartQuery(sessID, queryID, out product) == 0)
				{
					productXDoc = XDocument.Parse(product);
					key = productXDoc.Descendants("KFieldList").First().Attribute("key").Value;

					valueOutputXml = from element in productXDoc.Descendants("Field") select element;
					foreach (XElement element in valueOutputXml)
					{
						string value = element.FirstAttribute.Value;
						valueList.Add(value);
					}

					prod = new QDASProduct { name = valueList[0], description = valueList[1], id = Convert.ToInt32(key) };
					productList.Add(prod);
					valueList.Clear();
				}				

				retInt = qdas.WebDisconnect(sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to disconnect from the Q-DAS web service.");
				}

				DateTime t2 = DateTime.Now;

				return productList;
			}
			catch (Exception exc)
			{
				if (qdas != null)
				{
					retInt = qdas.WebDisconnect(sessID);
				}
				throw new TorvoBexException(exc.Message);
			}
		}

		/// <summary>
		/// Lists the characteristics of productID with the one requested field. Unlike getProducts,
		/// a failing first query is not an error: the session is closed and an empty list is
		/// returned.
		/// </summary>
		public List<QDASCharacteristic> getCharacteristics(QDASConnectionParameters parameters, int productID)
		{
			IQdas_Web_Serviceservice qdas = null;
			int retInt = 0;
			int sessID = 0;

			try
			{
				DateTime t1 = DateTime.Now;

				qdas = new IQdas_Web_Serviceservice();
				string url = qdas.Url;
				qdas.Url = serverAddress;

				retInt = qdas.WebConnect(parameters.moduleID, parameters.languageID, parameters.username, parameters.password, null, out sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to connect to the Q-DAS web service.");
				}

				int queryID;
				retInt = qdas.CreateQuery(sessID, out queryID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to create the Q-DAS query.");
				}


				List<QDASCharacteristic> charList = new List<QDASCharacteristic>();

				string fieldList = "<FieldList><Field key='2002'/></FieldList>";
				string characteristic;
				retInt = qdas.GetFirstCharQuery(sessID, queryID, productID, fieldList, out characteristic);
				if (retInt == 0)
				{
					XDocument charXDoc = XDocument.Parse(characteristic);
					string key = charXDoc.Descendants("KFieldList").First().Attribute("key").Value;
					// Reads the attribute named value on the first Field, not the first attribute
					// as getProducts does. If that attribute is missing, NullReferenceException is
					// thrown.
					string value = charXDoc.Descendants("Field").First().Attribute("value").Value;

					QDASCharacteristic prod = new QDASCharacteristic { name = value, id = Convert.ToInt32(key) };
					charList.Add(prod);

					while (qdas.GetNextCharQuery(sessID, queryID, out characteristic) == 0)
					{
						charXDoc = XDocument.Parse(characteristic);
						key = charXDoc.Descendants("KFieldList").First().Attribute("key").Value;
						value = charXDoc.Descendants("Field").First().Attribute("value").Value;

						prod = new QDASCharacteristic { name = value, id = Convert.ToInt32(key) };
						charList.Add(prod);
					}
				}

				retInt = qdas.WebDisconnect(sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to disconnect from the Q-DAS web service.");
				}

				DateTime t2 = DateTime.Now;
				string elapsed = (t2 - t1).ToString();

				return charList;

			}
			catch (Exception exc)
			{
				if (qdas != null)
				{
					retInt = qdas.WebDisconnect(sessID);
				}
				throw new TorvoBexException(exc.Message);
			}
		}

		/// <summary>
		/// Scans products in service order for one whose single requested field equals productName
		/// exactly (ordinal, case-sensitive). It returns that product's id, or -1 when none match.
		/// A failing first query throws.
		/// </summary>
		public int getProductID(QDASConnectionParameters parameters, string productName)
		{
			IQdas_Web_Serviceservice qdas = null;
			int retInt = 0;
			int sessID = 0;

			try
			{
				DateTime t1 = DateTime.Now;
				DateTime t2 = DateTime.Now;

				qdas = new IQdas_Web_Serviceservice();
				string url = qdas.Url;
				qdas.Url = serverAddress;

				retInt = qdas.WebConnect(parameters.moduleID, parameters.languageID, parameters.username, parameters.password, null, out sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to connect to the Q-DAS web service.");
				}

				int queryID;
				retInt = qdas.CreateQuery(sessID, out queryID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to create the Q-DAS query.");
				}

				string fieldList = "<FieldList><Field key='1002'/></FieldList>";
				string product;
				retInt = qdas.GetFirstPartQuery(sessID, queryID, fieldList, out product);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to get the first Q-DAS product.");
				}

				XDocument productXDoc = XDocument.Parse(product);
				string key = productXDoc.Descendants("KFieldList").First().Attribute("key").Value;
				string value = productXDoc.Descendants("Field").First().Attribute("value").Value;

				// Description is left unset; only name and id take part in the comparison.
				QDASProduct prod = new QDASProduct { name = value, id = Convert.ToInt32(key) };
				// A match disconnects the session and returns at once.
				if (prod.name == productName)
				{
					t2 = DateTime.Now;
					qdas.WebDisconnect(sessID);
					return prod.id;
				}


				while (qdas.GetNextPartQuery(sessID, queryID, out product) == 0)
				{
					productXDoc = XDocument.Parse(product);
					key = productXDoc.Descendants("KFieldList").First().Attribute("key").Value;
					value = productXDoc.Descendants("Field").First().Attribute("value").Value;

					prod = new QDASProduct { name = value, id = Convert.ToInt32(key) };
					if (prod.name == productName)
					{
						t2 = DateTime.Now;
						qdas.WebDisconnect(sessID);
						return prod.id;
					}
				}


				// Reached only after the enumeration ends without a match. A failed disconnect
				// here throws instead of returning -1.
				retInt = qdas.WebDisconnect(sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to disconnect from the Q-DAS web service.");
				}

				t2 = DateTime.Now;

				// -1 signals no match, so callers must test for it before using the id.
				return -1;
			}
			catch (Exception exc)
			{
				if (qdas != null)
				{
					retInt = qdas.WebDisconnect(sessID);
				}
				throw new TorvoBexException(exc.Message);
			}
		}

		/// <summary>
		/// Works like getProductID over the characteristics of productID, comparing dimensionName
		/// with the value attribute of the requested field. Both a failing first query and an
		/// exhausted list give -1.
		/// </summary>
		public int getCharacteristicID(QDASConnectionParameters parameters, int productID, string dimensionName)
		{
			IQdas_Web_Serviceservice qdas = null;
			int retInt = 0;
			int sessID = 0;

			try
			{
				DateTime t1 = DateTime.Now;
				DateTime t2 = DateTime.Now;

				qdas = new IQdas_Web_Serviceservice();
				string url = qdas.Url;
				qdas.Url = serverAddress;

				retInt = qdas.WebConnect(parameters.moduleID, parameters.languageID, parameters.username, parameters.password, null, out sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to connect to the Q-DAS web service.");
				}

				int queryID;
				retInt = qdas.CreateQuery(sessID, out queryID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to create the Q-DAS query.");
				}


				string fieldList = "<FieldList><Field key='2002'/></FieldList>";
				string characteristic;
				retInt = qdas.GetFirstCharQuery(sessID, queryID, productID, fieldList, out characteristic);
				if (retInt == 0)
				{
					XDocument charXDoc = XDocument.Parse(characteristic);
					string key = charXDoc.Descendants("KFieldList").First().Attribute("key").Value;
					string value = charXDoc.Descendants("Field").First().Attribute("value").Value;

					QDASCharacteristic prod = new QDASCharacteristic { name = value, id = Convert.ToInt32(key) };
					// As in getProductID, a match disconnects the session before returning.
					if (prod.name == dimensionName)
					{
						t2 = DateTime.Now;
						qdas.WebDisconnect(sessID);
						return prod.id;
					}

					while (qdas.GetNextCharQuery(sessID, queryID, out characteristic) == 0)
					{
						charXDoc = XDocument.Parse(characteristic);
						key = charXDoc.Descendants("KFieldList").First().Attribute("key").Value;
						value = charXDoc.Descendants("Field").First().Attribute("value").Value;

						prod = new QDASCharacteristic { name = value, id = Convert.ToInt32(key) };
						if (prod.name == dimensionName)
						{
							t2 = DateTime.Now;
							qdas.WebDisconnect(sessID);
							return prod.id;
						}
					}
				}

				retInt = qdas.WebDisconnect(sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to disconnect from the Q-DAS web service.");
				}

				t2 = DateTime.Now;
				string elapsed = (t2 - t1).ToString();

				return -1;

			}
			catch (Exception exc)
			{
				if (qdas != null)
				{
					retInt = qdas.WebDisconnect(sessID);
				}
				throw new TorvoBexException(exc.Message);
			}
		}

		/// <summary>
		/// Builds a query filtered by part name, characteristic name and result count, optionally
		/// writes one measured value, evaluates all characteristics, and fetches chart chartID at
		/// width by height. The Image element of the graphic reply is Base64-decoded into the
		/// returned bytes, which may also be saved to savePath. The order is fixed: filters before
		/// ExecuteQuery_Ext, the measured value before EvaluateAllChars, and the graphic before the
		/// query and filter are freed.
		/// </summary>
		public byte[] getReport(TorvoBexParameters parameters)
		{
			IQdas_Web_Serviceservice qdas = null;
			int retInt = 0;
			int sessID = 0;

			try
			{
				DateTime t1 = DateTime.Now;

				qdas = new IQdas_Web_Serviceservice();
				string url = qdas.Url;
				qdas.Url = serverAddress;

				retInt = qdas.WebConnect(parameters.moduleID, parameters.languageID, parameters.username, parameters.password, null, out sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to connect to the Q-DAS web service.");
				}

				int queryID;
				retInt = qdas.CreateQuery(sessID, out queryID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to create the Q-DAS query.");
				}

				int FilterID;
				string graphic;

				// Passed as the fourth argument of AddFilterToQuery, one per filter, in the order
				// AND, Subtotal, Root.
				byte AND = 0;
				byte Subtotal = 1;
				byte Root = 2;

				// The return codes of the first two CreateFilter and AddFilterToQuery pairs, and
				// of the third CreateFilter, are overwritten. Only the last AddFilterToQuery
				// result reaches the check below.
				retInt = qdas.CreateFilter(sessID, 1, 1002, parameters.partName, 0, out FilterID);
				retInt = qdas.AddFilterToQuery(sessID, queryID, FilterID, AND, 0, 0);

				retInt = qdas.CreateFilter(sessID, 1, 2002, parameters.characteristicName, 0, out FilterID);
				retInt = qdas.AddFilterToQuery(sessID, queryID, FilterID, Subtotal, 0, 0);

				// numResults goes to the service as text, so 25 is sent as "25".
				retInt = qdas.CreateFilter(sessID, 3, 0, parameters.numResults.ToString(), 129, out FilterID);
				retInt = qdas.AddFilterToQuery(sessID, queryID, FilterID, Root, 0, 0);

				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to add the Q-DAS Filter to the query.");
				}

				string filterString = "";
				// An empty filter string is passed; the filters added above are already attached
				// to queryID.
				retInt = qdas.ExecuteQuery_Ext(sessID, queryID, filterString, true, true);

				if (parameters.hasMeasuredData)
				{
					int measVal;
					// The out value is incremented and used as the index for SetKey, so a reported
					// 5 writes the measured value at 6. GetGlobalInfo's own return code is not
					// checked.
					qdas.GetGlobalInfo(sessID, 1, 1, 4, out measVal);
					measVal++;

					// double.ToString() uses the current culture, so 1.5 is sent as "1,5" under a
					// culture whose decimal separator is a comma.
					retInt = qdas.SetKey(sessID, 1, 1, 0, measVal, 1, 0, parameters.measureData.ToString(), 16);
					if (retInt != 0)
					{
						throw new Exception("[ERROR] Unable to add data to Q-DAS.");
					}
				}

				retInt = qdas.EvaluateAllChars(sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to evaluate all of the Q-DAS characteristics.");
				}

				// Requested only after EvaluateAllChars has succeeded.
				retInt = qdas.GetGraphic(sessID, parameters.chartID, 1, 1, parameters.width, parameters.height, out graphic);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to get the Q-DAS graphic.");
				}

				retInt = qdas.FreeQuery(sessID, queryID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to free the Q-DAS query.");
				}

				// FilterID holds the id from the third CreateFilter call, and that is the filter
				// freed here.
				retInt = qdas.FreeFilter(sessID, FilterID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to free the Q-DAS filter.");
				}

				XDocument xdoc = XDocument.Parse(graphic);
				// The text of the first Image element is the Base64 image. A reply without it
				// throws InvalidOperationException, and invalid Base64 throws FormatException;
				// both are wrapped below.
				string encodedPngImage = xdoc.Descendants("Image").First().Value;

				byte[] imageBytes = Convert.FromBase64String(encodedPngImage);

				if (parameters.saveReport)
				{
					// The bytes are decoded as an image and re-encoded in the format chosen by
					// type.
					var pngImage = new Bitmap(new MemoryStream(imageBytes));

					// 0 writes BMP, 1 JPEG and 2 PNG, while any other value writes no file. In
					// every case the returned bytes are the decoded service bytes.
					switch (parameters.type)
					{
						case 0:
							pngImage.Save(parameters.savePath, ImageFormat.Bmp);
							break;
						case 1:
							pngImage.Save(parameters.savePath, ImageFormat.Jpeg);
							break;
						case 2:
							pngImage.Save(parameters.savePath, ImageFormat.Png);
							break;
						default:
							break;
					}
				}

				// Because the disconnect comes after the save, a failed save also goes through the
				// catch's cleanup disconnect.
				retInt = qdas.WebDisconnect(sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to disconnect from the Q-DAS web service.");
				}

				DateTime t2 = DateTime.Now;

				return imageBytes;
			}
			catch (Exception exc)
			{
				if (qdas != null)
				{
					retInt = qdas.WebDisconnect(sessID);
				}
				
				throw new TorvoBexException(exc.Message);
			}
		}

		/// <summary>
		/// Lists all languages the service offers, first through GetFirstLanguage and then through
		/// GetNextLanguage until it returns non-zero. Here parameters.languageID is used only for
		/// the session login.
		/// </summary>
		public List<QDASLanguage> getLanguages(QDASConnectionParameters parameters)
		{
			IQdas_Web_Serviceservice qdas = null;
			int retInt = 0;
			int sessID = 0;

			try
			{
				DateTime t1 = DateTime.Now;

				qdas = new IQdas_Web_Serviceservice();
				string url = qdas.Url;
				qdas.Url = serverAddress;

				retInt = qdas.WebConnect(parameters.moduleID, parameters.languageID, parameters.username, parameters.password, null, out sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to connect to the Q-DAS web service.");
				}

				int queryID;
				retInt = qdas.CreateQuery(sessID, out queryID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to create the Q-DAS query.");
				}

				string langName;
				string langShortName;
				int langID;
				retInt = qdas.GetFirstLanguage(sessID, out langName, out langShortName, out langID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to get the first Q-DAS product.");
				}

				List<QDASLanguage> langList = new List<QDASLanguage>();
				QDASLanguage language = new QDASLanguage { name = langName, shortName = langShortName, id = langID };
				langList.Add(language);

				while (qdas.GetNextLanguage(sessID, out langName, out langShortName, out langID) == 0)
				{
					language = new QDASLanguage { name = langName, shortName = langShortName, id = langID };
					langList.Add(language);
				}

				retInt = qdas.WebDisconnect(sessID);
				if (retInt != 0)
				{
					throw new Exception("[ERROR] Unable to disconnect from the Q-DAS web service.");
				}

				DateTime t2 = DateTime.Now;

				return langList;
			}
			catch (Exception exc)
			{
				if (qdas != null)
				{
					retInt = qdas.WebDisconnect(sessID);
				}
				throw new TorvoBexException(exc.Message);
			}
		}
	}
}
