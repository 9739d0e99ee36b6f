// Stand-in for the WLangage runtime's delegate base class (WLangage.Runtime), which can't be had
// here. The host binds a WLangage procedure to a wrapper through Procedure; a wrapper announces a
// call of n values (PrepareAppel), adds them (AddParam) and calls the procedure with them
// (ExecuteDelegate). Enter and Exit let one call at a time through a wrapper.
using System;
using System.Collections.Generic;
using System.Threading;

namespace WLangage.Runtime
{
	public class CWDDelegateWL
	{
		private readonly List<object> parameters = new List<object>();

		private int announced;

		/// <summary> The WLangage procedure bound to this wrapper; it receives the values in the order they were added. </summary>
		public Action<object[]> Procedure;

		protected void Enter()
		{
			Monitor.Enter(this);
		}

		protected void Exit()
		{
			Monitor.Exit(this);
		}

		protected void PrepareAppel(int count)
		{
			announced = count;
			parameters.Clear();
		}

		protected void AddParam(string value)
		{
			parameters.Add(value);
		}

		protected void AddParam(Enum value)
		{
			parameters.Add(value);
		}

		protected void AddParam(ulong value)
		{
			parameters.Add(value);
		}

		protected void AddParam(int value)
		{
			parameters.Add(value);
		}

		protected void AddParam(ushort value)
		{
			parameters.Add(value);
		}

		protected void AddParam(byte value)
		{
			parameters.Add(value);
		}

		protected void AddParam(bool value)
		{
			parameters.Add(value);
		}

		/// <summary> Calls the bound procedure; result would take its return value, and is null for a procedure that returns none. </summary>
		protected void ExecuteDelegate(object result)
		{
			if (parameters.Count != announced)
			{
				throw new InvalidOperationException("PrepareAppel announced " + announced + " values, but " + parameters.Count + " were added");
			}
			Procedure(parameters.ToArray());
		}
	}
}
