/*
 * Event arguments carrying a QSO object and the name of the method that raised it.
 */
using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class CustomEventQsoArgs : EventArgs
  {
    public QSO qso;

    public String CallingMethod;
  }
}
