using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using Xunit;

namespace SyreLix.Tests
{
	/// <summary>
	/// The QSB models against the QSB stand-in (DeviceStandIn qsb), as a program opens them through the scan.
	/// </summary>
	[Collection("CurrentFolder")]
	public class QSBTests
	{
		static void On<T>(string options, Action<Process, T> test) where T : QSB
		{
			StandIn.On("qsb", "COM46", options, device =>
			{
				T qsb = (T)new QSB().USDInternalCreateInstance("COM46", new QSB().ScanSettings);
				try
				{
					test(device, qsb);
				}
				finally
				{
					qsb.Close();
				}
			});
		}

		// Two handlers on one event: each change reaches each once (the same args twice is one change twice).
		static void ReachesEachHandlerOnce(Action<EventHandler> subscribe, Action change, Func<RegisterChangeEventArgs, bool> changed)
		{
			// One list per handler, each locked because handlers may run off the test thread.
			List<EventArgs>[] seen = { new List<EventArgs>(), new List<EventArgs>() };
			foreach (List<EventArgs> list in seen)
				subscribe((sender, e) => { lock (list) list.Add(e); });
			change();
			// Waits only on the second handler's list, then sleeps 200 ms so that late duplicates
			// can arrive before the Distinct check.
			StandIn.WaitFor(() => { lock (seen[1]) return seen[1].Cast<RegisterChangeEventArgs>().Any(changed); }, "the change did not arrive");
			Thread.Sleep(200);
			foreach (List<EventArgs> list in seen)
				lock (list) Assert.Equal(list.Count, list.Distinct().Count());
		}

		[Fact]
		public void InputMotorStatusAndAnalogChangesReachEachHandlerOnce()
		{
			// Input 2 going high sets bit 2, value 4, in the reported inputs.
			On<QSB_D>("--type=D --speed=0", (device, qsb) =>
				ReachesEachHandlerOnce(h => qsb.OnInputChange += h, () => device.StandardInput.WriteLine("in 2 1"), e => (e.Value & 4) != 0));
			On<QSB_M>("--type=M --speed=0", (device, qsb) =>
				ReachesEachHandlerOnce(h => qsb.OnMotorStatusChange += h, () =>
				{
					qsb.GetMotorStatus(true);
					qsb.SetStepRate(200);
					qsb.SetStepsToMove(20);
					// The move must raise a motor status change with value 1.
					qsb.Move();
				}, e => e.Value == 1));
			On<QSB_I>("--type=I --speed=50", (device, qsb) =>
				ReachesEachHandlerOnce(h => qsb.OnAnalogChange += h, () => { }, e => true));
		}

		[Fact]
		public void CountChangesGoOnWhenTheStatusHandlerLeaves()
		{
			On<QSB_S>("--speed=50", (device, qsb) =>
			{
				int counts = 0;
				qsb.OnCountChange += (sender, e) => Interlocked.Increment(ref counts);
				ValueChangeEventHandler status = (sender, e) => { };
				qsb.OnStatusChange += status;
				// After a status handler is added and removed, at least three more count changes
				// must still arrive.
				qsb.OnStatusChange -= status;
				int before = counts;
				StandIn.WaitFor(() => counts > before + 2, "count changes stopped");
			});
		}

		[Fact]
		public void CounterEnableReadsBackAsSet()
		{
			On<QSB_S>("--speed=0", (device, qsb) =>
			{
				qsb.SetCounterEnable(false);
				Assert.False(qsb.GetCounterEnable());
				qsb.SetCounterEnable(true);
				Assert.True(qsb.GetCounterEnable());
			});
		}
	}
}
