using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace DTS
{
	/// <summary>
	/// Friend class -- Manages sets of DTSClient objects
	/// </summary>
	public class DTSClients
	{
		public static readonly string Local = "localhost";
		private static List<DTSClient> clients = new List<DTSClient>();
		private static ISynchronizeInvoke synchronizeInvoke = null;

		/// <summary>
		/// Opens client connection -- builds up a client set for future reference
		/// </summary>
		/// <param name="address">DTS Commander to connect to</param>
		/// <returns>Client object that connected with DTS Commander's record manager</returns>
		public static DTSClient GetConnection(string address)
		{
			// Lookup and add happen under one lock so two callers asking for the same address
			// never create two clients.
			lock (clients)
			{
				foreach (DTSClient client in clients)
				{
					if (client.IsMatchingAddress(address))
						return client;
				}
				// The shared local instance is added to the list only on its first match; later
				// calls find it in the loop above.
				if (DTSClient.Instance.IsMatchingAddress(address))
				{
					DTSClient.Instance.Start();
					clients.Add(DTSClient.Instance);
					return DTSClient.Instance;
				}
				DTSClient newClient = new DTSClient(address);
				clients.Add(newClient);
				// The synchronizer is set before Start so the new client's first events already
				// use it.
				newClient.SynchronizeInvoke = synchronizeInvoke;
				newClient.Start();
				return newClient;
			}
		}

		/// <summary>
		/// Shuts down all client connections, including the local one
		/// </summary>
		public static void Shutdown()
		{
			// copy out clients before shutting them down
			DTSClient[] clientCopy = clients.ToArray();
			// Errors from one client are swallowed so the rest still get shut down.
			foreach (DTSClient client in clientCopy)
			{
				try
				{
					client.Shutdown();
				}
				catch (Exception)
				{
				}
			}
			try
			{
				// The local instance is shut down again even if it was already in the list, so its
				// Shutdown is called twice in that case.
				DTSClient.Instance.Shutdown();
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Synchronization object passed on to all clients, including the local one
		/// </summary>
		public static ISynchronizeInvoke SynchronizeInvoke
		{
			get { return synchronizeInvoke; }
			set
			{
				// The local instance is updated even if it never joined the list.
				if (synchronizeInvoke != value)
				{
					synchronizeInvoke = value;
					// update client list
					DTSClient[] client = clients.ToArray();
					foreach (DTSClient curClient in client)
					{
						curClient.SynchronizeInvoke = synchronizeInvoke;
					}
					// update local client
					DTSClient.Instance.SynchronizeInvoke = synchronizeInvoke;
				}
			}
		}

		/// <summary>
		/// Contains a list of all other machines connected--useful for administrative purposes to update settings or program settings
		/// </summary>
		public static DTSClient[] Connections
		{
			// Returns a copy, so callers may iterate while connections are added; it is taken
			// without the lock.
			get { return clients.ToArray(); }
		}
	}
}
