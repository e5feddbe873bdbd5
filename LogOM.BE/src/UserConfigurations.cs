/*
 * Holds a serializable list of user configurations, with no members beyond List's own.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;
using System;
namespace LogOM.BE
{
 
	[Serializable]
	[CollectionDataContract(Namespace = "http//Log4OM/BE" )]
	public class UserConfigurations : List<UserConfiguration>
	{
		public UserConfigurations()
		{
		}
	}
}
