/*
 * Resolves a driver type name to a Type, preferring OnlineOperations operation types and otherwise
 * using FunctionTypeLookup. ResolveType locks on the instance that GetInstance lazily creates, so
 * GetInstance must run first.
 */
using System;
using EvdeFen.Sql;

namespace OAuthClient
{
	sealed class TypeResolver : TypeLookup
	{
		public static TypeLookup GetInstance()
		{
			TypeLookup result;
			if (instance == null)
			{
				instance = new TypeResolver();
			}
			result = instance;
			return result;
		}

		private static TypeLookup instance = null;
		public Type ResolveType(string driverType)
		{
			TypeLookup obj = TypeResolver.instance;
			lock (obj)
			{
				if (OnlineOperations.OperationTypes.ContainsKey(driverType))
				{
					return OnlineOperations.OperationTypes.Get(driverType);
				}
				return FunctionTypeLookup.ResolveFunctionType(driverType);
			}
		}
	}
}
