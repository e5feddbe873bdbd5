/*
 * Event arguments carrying a message string and the name of the method that raised it.
 */
using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class CustomEventArgs : EventArgs
  {
    public String Message;

    public String CallingMethod;
  }
}
