using System;
using System.Collections.Generic;

namespace DALVETO.Sensor.Session {
	/// <summary class="SensorSessionList">
	/// <para>
	/// Stores and manages a list of individual sensor sessions.
	/// </para>
	/// </summary>
	public class SensorSessionList {

		// List of sessions
		List<SessionConfiguration> _sessions;

		/// <summary class="SensorSessionList">
		/// Initialize a new instance of the SensorSessionList class.
		/// </summary>
		public SensorSessionList() {
			_sessions = new List<SessionConfiguration>();
		}

		/// <summary class="SensorSessionList">
		/// Gets/sets the list of sessions stored by this sensor session list instance.
		/// </summary>
		public List<SessionConfiguration> Sessions {
			get { return _sessions; }
			// The setter replaces the whole list. A null set here makes Add and lookups throw.
			set { _sessions = value; }
		}

		/// <summary class="SensorSessionList">
		/// Add a sensor session to the list.
		/// </summary>
		/// <param name="config">The sensor configuration object to add to the list.</param>
		public void Add( SessionConfiguration config ) {
			_sessions.Add( config );
		}

		/// <summary class="SensorSessionList">
		/// Returns the sensor session from the list that has the specified name.
		/// </summary>
		/// <param name="name">The name of the sensor configuration to return.</param>
		public SessionConfiguration GetSessionByName( string name ) {
			foreach ( SessionConfiguration c in _sessions ) {
				// Compares names exactly, with case. The first match is returned, so with
				// duplicate names only the first is ever found or removed. A session with a null
				// SessionName throws here.
				if ( c.SessionName.Equals( name ) ) {
					return c;
				}
			}
			return null;
		}

		/// <summary class="SensorSessionList">
		/// Removes the specified sensor session from the list.
		/// </summary>
		/// <param name="name">The name of the configuration to remove.</param>
		public void Remove( string name ) {

			// Removes only the first session with this name. An unknown name does nothing.
			SessionConfiguration config = GetSessionByName( name );
			if ( config != null ) {
				_sessions.Remove( config );
			}
		}
	}
}
