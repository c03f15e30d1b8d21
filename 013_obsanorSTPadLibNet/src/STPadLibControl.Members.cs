/*
 * Ties a native control object to this WinForms control. The constructor creates the object with a
 * callback and a weak handle to the control. The size, paint and mouse-move handlers each forward
 * to it inside its critical section. The release path calls ControlSetSTPadLib(null), disposes the
 * components, then destroys the native object and frees both handles.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace obsanor.STPadLibNet
{
	/// <summary>The members of STPadLibControl that create, draw and release the native mirror window.</summary>
	public partial class STPadLibControl
	{
		public unsafe STPadLibControl()
		{
			STPadNativeCallback callback = Callback;
			m_gchCallback = GCHandle.Alloc(callback);
			// The weak handle lets native code refer back to the control without keeping it alive,
			// while the strong handle above keeps the callback delegate reachable as long as
			// native code may call it.
			m_gchThis = GCHandle.Alloc(this, GCHandleType.Weak);
			m_pSTPadCtrl = NativeMethods.CreateSTPadCtrl(callback, GCHandle.ToIntPtr(m_gchThis));
			m_Components = new Container();
			InitializeComponent();
		}

		private unsafe void STPadLibControl_SizeChanged(object sender, EventArgs e)
		{
			try
			{
				// Enter and Leave pair through try/finally, so the section is left even when the
				// native call throws; an ObjectDisposedException from these calls is swallowed, so
				// events arriving after release do nothing.
				GetSTPadCtrl()->EnterCriticalSection();
				try
				{
					GetSTPadCtrl()->SetWindowSize(Size.Width, Size.Height, true, false);
				}
				finally
				{
					GetSTPadCtrl()->LeaveCriticalSection();
				}
			}
			catch (ObjectDisposedException)
			{
			}
		}

		private unsafe void STPadLibControl_Paint(object sender, PaintEventArgs e)
		{
			try
			{
				GetSTPadCtrl()->EnterCriticalSection();
				try
				{
					GetSTPadCtrl()->Paint(e.Graphics, ClientSize.Width, ClientSize.Height);
				}
				finally
				{
					GetSTPadCtrl()->LeaveCriticalSection();
				}
			}
			catch (ObjectDisposedException)
			{
			}
		}

		private unsafe void STPadLibControl_MouseMove(object sender, MouseEventArgs e)
		{
			// While the button is held the cursor set on MouseDown stays; otherwise it shows whether
			// the window reacts to the mouse (flag 2 = move).
			if (e.Button != MouseButtons.None)
				return;
			try
			{
				GetSTPadCtrl()->EnterCriticalSection();
				try
				{
					Cursor = GetSTPadCtrl()->GetCursor(2U) == CSTPadCtrl.cursor.SIG_HAND_OPEN ? Cursors.Hand : Cursors.Default;
				}
				finally
				{
					GetSTPadCtrl()->LeaveCriticalSection();
				}
			}
			catch (ObjectDisposedException)
			{
				Cursor = Cursors.Default;
			}
		}

		private unsafe void ReleaseAllResources()
		{
			// ControlSetSTPadLib(null) runs first, while m_pSTPadCtrl still points at a live
			// native object that ReleaseNativeResources later destroys.
			if (m_pSTPadCtrl != null)
				ControlSetSTPadLib(null);
			if (m_Components != null)
			{
				m_Components.Dispose();
				m_Components = null;
			}
			ReleaseNativeResources();
		}

		private unsafe void ReleaseNativeResources()
		{
			if (m_pSTPadCtrl != null)
			{
				// Nulling the pointer and checking IsAllocated make a second release skip
				// everything already freed.
				NativeMethods.DestroySTPadCtrl(m_pSTPadCtrl);
				m_pSTPadCtrl = null;
			}
			if (m_gchCallback.IsAllocated)
				m_gchCallback.Free();
			if (m_gchThis.IsAllocated)
				m_gchThis.Free();
		}
	}
}
