/*
 * Wraps a native license key: the constructor copies the given key into newly allocated native
 * memory and keeps a copy of the key string, the edition properties query that native copy, and
 * Dispose destroys and frees it once. Subclasses supply Clone.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using ImagingFramework;

namespace Dalrivex.GraphicsMill.Licensing
{
	internal abstract class LicenseAbstract : License, ICloneable
	{
		protected string m_pKey;
		protected unsafe LicenceKey *m_pInternalKey;
		protected bool m_bDisposed;

		public abstract Object Clone();

		/// <summary>
		/// Both arguments must be non-null. If the native copy throws, the new block is deleted and
		/// the exception is rethrown. A null result, including a failed allocation, becomes an
		/// UnexpectedException.
		/// </summary>
		protected unsafe LicenseAbstract (string key, LicenceKey *licenseKey)
		{
			if (key == null) 
				throw new ArgumentNullException("key");
		
			if (licenseKey == null)
				throw new ArgumentNullException("licenseKey");
                                
			LicenceKey *pMemory = (LicenceKey *) NativeMethods.operatorNew(4u);
			try
			{
				if (pMemory != null)
					m_pInternalKey = NativeMethods.clone(pMemory, licenseKey);
				else
					m_pInternalKey = null;
			}
			catch
			{
				NativeMethods.operatorDelete((void *) pMemory);
				throw;
			}
                        
			if (m_pInternalKey == null) 
				throw new UnexpectedException("Unable to commit memory.");     
                
			m_pKey = (string) key.Clone();            
		}

		/// <summary>
		/// Destroys and deletes the native key, then nulls the pointer so a repeated call does
		/// nothing. The disposing flag is not consulted.
		/// </summary>
		protected unsafe void Dispose([MarshalAs(UnmanagedType.U1)]bool disposing)
        {
			if (m_pInternalKey != null) 
			{
				LicenceKey *ptr = m_pInternalKey;
                        
				if (ptr != null) 
				{
					NativeMethods.destroy(ptr);
					NativeMethods.operatorDelete(ptr);
				}
                        
				m_pInternalKey = null;                            
			}
        }
        
		public override void Dispose()
        {
			// m_bDisposed is set in the finally block, so even if releasing the key throws, later
			// calls skip the release.
			if (!(m_bDisposed))
			{
				try
				{
					Dispose(true);
				}
				finally 
				{
					m_bDisposed = true;
					GC.SuppressFinalize(this);
				}
			}
        }

		public override string LicenseKey
		{
			get
			{
				return m_pKey;
			}
		}
        
		public unsafe bool TrialVersion
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				bool bTrialVersion = true;

				// Each edition property passes its own flag value to getEditionType and reports
				// whether the answer equals true.
				return (NativeMethods.getEditionType(m_pInternalKey, 16384u) == bTrialVersion);
			}
		}

		public unsafe bool ServerVersion
		{	
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				bool bServerVersion = true;
                        
				return (NativeMethods.getEditionType(m_pInternalKey, 32768u) == bServerVersion);
			}
		}

		public unsafe bool LiteVersion
		{	
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				bool bLiteVersion = true;
                        
				return (NativeMethods.getEditionType(m_pInternalKey, 137u) == bLiteVersion);
			}
		}

		public unsafe bool StandardVersion
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				bool bStandardVersion = true;
                        
				return (NativeMethods.getEditionType(m_pInternalKey, 201u) == bStandardVersion) ;
			}
		}

		public unsafe bool ProfessionalVersion
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				bool bProfessionalVersion = true;

				return (NativeMethods.getEditionType(m_pInternalKey, 203u) == bProfessionalVersion);
			}
		}
	}
}
