using System;
using System.Threading;

namespace CalriNo.CommonLib.Threading
{
	/// <summary>
	/// A background work thread: StartThread runs InitializeWorkThread on the caller, then the
	/// thread calls ExecuteWorkThread until it returns false and ends with TerminateWorkThread.
	/// StopThread interrupts it instead (InterruptWorkThread on the caller; TerminateWorkThread is
	/// then not called). A thread that has ended can be started again.
	/// </summary>
	public abstract class BaseThread
	{
		/// <summary>
		/// Milliseconds between polls while StopThread waits for the thread to end; 0 does not
		/// wait.
		/// </summary>
		protected int ChildTerminateWait = 0;

		private Thread m_oThread = null;
		private volatile bool m_bStopping = false;

		protected BaseThread()
		{
		}

		public bool IsThreadRunning
		{
			get { return m_oThread != null && m_oThread.IsAlive; }
		}

		/// <summary>
		/// False when InitializeWorkThread fails; true when the thread runs (or already ran).
		/// </summary>
		public bool StartThread()
		{
			if (IsThreadRunning)
				return true;
			if (!InitializeWorkThread())
				return false;

			m_bStopping = false;
			m_oThread = new Thread(new ThreadStart(Run));
			m_oThread.IsBackground = true;
			m_oThread.Start();
			return true;
		}

		public void StopThread()
		{
			if (!IsThreadRunning)
				return;
			m_bStopping = true;
			InterruptWorkThread(false);

			// The thread cannot wait for itself, as when a handler it calls stops it.
			if (ChildTerminateWait > 0 && Thread.CurrentThread != m_oThread)
			{
				while (m_oThread.IsAlive)
					Thread.Sleep(ChildTerminateWait);
			}
		}

		private void Run()
		{
			while (!m_bStopping && ExecuteWorkThread())
			{
			}
			if (!m_bStopping)
				TerminateWorkThread();
		}

		#region Overridable Methods
		protected virtual bool InitializeWorkThread()
		{
			return true;
		}

		protected virtual bool ExecuteWorkThread()
		{
			return false;
		}

		protected virtual bool TerminateWorkThread()
		{
			return true;
		}

		/// <param name="pbAbort">True when aborted, False when cancelled</param>
		protected virtual void InterruptWorkThread(bool pbAbort)
		{
		}
		#endregion
	}
}
