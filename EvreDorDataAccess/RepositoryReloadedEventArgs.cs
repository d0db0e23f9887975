/*
 * Empty event data passed to handlers when CustomerRepository raises RepositoryReloaded.
 */
using System;

namespace DynaTest.DataAccess
{
	public class RepositoryReloadedEventArgs : EventArgs
	{
	}
}
