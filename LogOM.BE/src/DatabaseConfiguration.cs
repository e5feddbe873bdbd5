using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
  /// <summary>
  /// Define the DatabaseConfiguration object class
  /// </summary>
  [Serializable]
  [DataContract(Namespace = "http//Log4OM/BE")]
  public class DatabaseConfiguration : ICloneable
  {
    /// <summary>
    /// Access function for the DatabaseName property
    /// </summary>
    [DataMember]
    public String DatabaseName
    {
      get { return databaseName; }
      set { databaseName = value; }
    }
    
    /// <summary>
    /// Strings start empty rather than null, so a fresh configuration can be concatenated or
    /// compared without null checks.
    /// </summary>
    private String databaseName = String.Empty;

    /// <summary>
    /// Access function for the Password property
    /// </summary>
    [DataMember]
    public String Password
    {
      get { return password; }
      set { password = value; }
    }

    private String password = String.Empty;

    /// <summary>
    /// Access function for the User property
    /// </summary>
    [DataMember]
    public String User
    {
      get { return user; }
      set { user = value; }
    }
    
    private String user = String.Empty;

    /// <summary>
    /// Access function for the Port property
    /// </summary>
    [DataMember]
    public Int32 Port
    {
      get { return port; }
      set { port = value; }
    }
    
    /// <summary>
    /// Port starts at zero until it is set.
    /// </summary>
    private Int32 port;

    /// <summary>
    /// Access function for the Address property
    /// </summary>
    [DataMember]
    public String Address
    {
      get { return address; }
      set { address = value; }
    }
    
    private String address = String.Empty;

    /// <summary>
    /// Access function for the Path property
    /// </summary>
    [DataMember]
    public String Path
    {
      get { return path; }
      set { path = value; }
    }
    
    private String path = String.Empty;

    /// <summary>
    /// Access function for the DatabaseType property
    /// </summary>
    [DataMember]
    public DatabaseTypes DatabaseType
    {
      get { return databaseType; }
      set { databaseType = value; }
    }
    
    private DatabaseTypes databaseType;


    /// <summary>
    /// Implements the clone method
    /// </summary>
    /// <returns>Clone of the class</returns>
    public object Clone()
    {
      // A shallow copy is enough here because every field is a string, an integer or an enum
      // value.
      return this.MemberwiseClone() as DatabaseConfiguration;
    }
  }
}
