// Stand-in for CookComputing.XmlRpc (not served): XmlRpcProxyGen.Create<T> returns a RealProxy for
// interface T whose [XmlRpcMethod] calls are POSTed as XML-RPC methodCall documents to Url; the
// methodResponse value is converted to the return type, a fault is thrown as XmlRpcFaultException.
using System;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Xml.Linq;

namespace CookComputing.XmlRpc
{
    public interface IXmlRpcProxy
    {
        string Url { get; set; }
    }

    [AttributeUsage(AttributeTargets.Method)]
    public class XmlRpcMethodAttribute : Attribute
    {
        public XmlRpcMethodAttribute(string method) { Method = method; }
        public string Method { get; }
    }

    public class XmlRpcFaultException : Exception
    {
        public XmlRpcFaultException(string message) : base(message) { }
    }

    public static class XmlRpcProxyGen
    {
        public static T Create<T>() => (T)new XmlRpcProxy(typeof(T)).GetTransparentProxy();

        private sealed class XmlRpcProxy : RealProxy
        {
            private string _url;

            public XmlRpcProxy(Type type) : base(type) { }

            public override IMessage Invoke(IMessage msg)
            {
                var call = (IMethodCallMessage)msg;
                try
                {
                    if (call.MethodName == "get_Url") return new ReturnMessage(_url, null, 0, call.LogicalCallContext, call);
                    if (call.MethodName == "set_Url") { _url = (string)call.Args[0]; return new ReturnMessage(null, null, 0, call.LogicalCallContext, call); }
                    var method = (MethodInfo)call.MethodBase;
                    var request = new XElement("methodCall",
                        new XElement("methodName", method.GetCustomAttribute<XmlRpcMethodAttribute>().Method),
                        new XElement("params", call.Args.Select(a => new XElement("param", new XElement("value", Value(a))))));
                    string answer;
                    using (var web = new WebClient())
                    {
                        web.Headers[HttpRequestHeader.ContentType] = "text/xml";
                        answer = web.UploadString(_url, "<?xml version=\"1.0\"?>" + request);
                    }
                    var response = XElement.Parse(answer);
                    var fault = response.Element("fault");
                    // The exception message is the fault element's text content, all of it run
                    // together. The library's XmlRpcFaultException carries the faultCode and
                    // faultString separately.
                    if (fault != null) throw new XmlRpcFaultException(fault.Value);
                    var value = response.Descendants("value").First();
                    var text = (value.Elements().FirstOrDefault() ?? value).Value;
                    object result = method.ReturnType == typeof(void) ? null : Convert.ChangeType(text, method.ReturnType, CultureInfo.InvariantCulture);
                    return new ReturnMessage(result, null, 0, call.LogicalCallContext, call);
                }
                catch (Exception ex)
                {
                    return new ReturnMessage(ex, call);
                }
            }

            /// <summary>
            /// Only double, int and boolean get their own XML-RPC types here; any other argument is
            /// sent as its ToString text inside a string element. The library encodes arrays,
            /// structs, DateTime and byte arrays as their own XML-RPC types.
            /// </summary>
            private static XElement Value(object arg)
            {
                switch (arg)
                {
                    case double d: return new XElement("double", d.ToString("R", CultureInfo.InvariantCulture));
                    case int i: return new XElement("int", i);
                    case bool b: return new XElement("boolean", b ? 1 : 0);
                    default: return new XElement("string", arg);
                }
            }
        }
    }
}
