/*
 * Stores localized text entries keyed by culture name and key. GetString returns the value for the
 * current thread's UI culture.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;



using System.Threading;

namespace LogOM.BE
{
    [Serializable, DataContract(Namespace = "http//Log4OM/BE")]
    public class ResourceString
    {
        string culture = string.Empty;
        string key = string.Empty;
        string value = string.Empty;

        public ResourceString()
        { }

        [DataMember]
        public string Value
        {
            get
            {
                return value;
            }
            set
            {
                this.value = value;
            }
        }

        [DataMember]
        public string Key
        {
            get
            {
                return key;
            }
            set
            {
                this.key = value;
            }
        }

        [DataMember]
        public string Culture
        {
            get
            {
                return culture;
            }
            set
            {
                this.culture = value;
            }
        }
    }

    [Serializable, CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class ResourceStrings : List<ResourceString>
    {
        public ResourceStrings()
        { }

        public string GetString(string key)
        {
            try
            {
                for (int i = 0; i < this.Count; i++)
                {
                    // Culture and key must both match exactly and case-sensitively, and there is
                    // no fallback to a parent culture. With UI culture en-US, an entry tagged en
                    // is not found.
                    if (this[i].Culture == Thread.CurrentThread.CurrentUICulture.Name && key == this[i].Key)
                    {
                        return this[i].Value;
                    }

                }

                // A miss returns a message naming the key and culture rather than null, so missing
                // entries show up as visible text.
                return "Missing Key: " + key + " for culture: " + Thread.CurrentThread.CurrentUICulture.Name;
            }
            catch
            {
                return "Error for Key: " + key;
            }
        }
    }
}
