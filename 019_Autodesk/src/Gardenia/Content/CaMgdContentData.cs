/*
 * Wraps native catalog, catalog-service and filter pointers in managed classes that implement
 * IDisposable. CaMgdCatalogService.Instance builds one service from Module1.bfn on first access
 * and keeps it in a static field, and ReleaseCatalog passes a catalog's pointer back to that
 * service. CaMgdCatalog forwards reference-table update, insert and delete calls to Module1 and
 * turns each status into a bool. CaMgdFilters allocates its own native collection in the
 * constructor and frees it on Dispose. CaMgdIFilter only holds a filter pointer and does not free
 * it.
 */
using System;
using System.Runtime.ExceptionServices;


namespace Autodesk.Aec.Content
{
    public partial class CaMgdCatalog : IDisposable
    {
        /// <summary>
        /// The caller supplies this pointer, and this class's Dispose leaves it untouched.
        /// ReleaseCatalog on the service is the shown path that hands it back.
        /// </summary>
        private unsafe CaCatalog* m_pCatalog;
        public unsafe CaMgdCatalog(CaCatalog* pCatalog)
        {
            m_pCatalog = pCatalog;
        }

        public unsafe CaCatalog* GetCatalog()
        {
            return m_pCatalog;
        }

        public unsafe bool UpdateReferenceTable(CaMgdReferenceDataSet referenceDataSet)
        {
            // referenceDataSet must not be null because its Value is read. Any status other than
            // eOk gives false, so the exact error code is not returned.
            return (Module1.bds(m_pCatalog, referenceDataSet.Value) == CaErrorStatus.eOk);
        }

        public unsafe bool InsertReferenceTable(CaMgdReferenceDataSet referenceDataSet)
        {
            return (Module1.bdr(m_pCatalog, referenceDataSet.Value) == CaErrorStatus.eOk);
        }

        public unsafe bool DeleteReferenceTable(CaMgdReferenceDataSet referenceDataSet)
        {
            return (Module1.bdq(m_pCatalog, referenceDataSet.Value) == CaErrorStatus.eOk);
        }
        #region IDisposable Members

        private void DisposeManaged()
        {
        }

        protected virtual void Dispose(bool disposing)
        {
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion
    }

    public partial class CaMgdCatalogService : IDisposable
    {
        public static unsafe CaMgdCatalogService Instance
        {
            get
            {
                // The service is created on the first get, and every later get returns that same
                // object.
                if (m_instance == null)
                {
                    m_instance = new CaMgdCatalogService(Module1.bfn());

                }
                return m_instance;
            }
        }
        public unsafe void ReleaseCatalog(CaMgdCatalog pCatalog)
        {
            if (pCatalog != null)
            {
                // A null argument is ignored. The wrapper keeps its pointer after the release.
                Module1.bfh(m_pCatalogService, pCatalog.GetCatalog());
            }
        }


        #region IDisposable Members

        private void DisposeUnmanaged()
        {
        }

        #endregion

        private unsafe CaMgdCatalogService(CaCatalogService* pCatalogService)
        {
            m_pCatalogService = pCatalogService;
        }

        private static CaMgdCatalogService m_instance = null;

        private unsafe CaCatalogService* m_pCatalogService;

        #region IDisposable Members

        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose(bool disposing)
        {
            // Both branches call methods with empty bodies, so disposing the service frees
            // nothing.
            if (disposing)
            {
                DisposeManaged();
            }
            else
            {
                DisposeUnmanaged();
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private void DisposeManaged()
        {
        }
        #endregion
    }

    public partial class CaMgdIFilter : IDisposable
    {
        public unsafe CaMgdIFilter(CaIFilter* caIFilter)
        {
            m_caIFilter = caIFilter;
        }
        #region IDisposable Members

        private void DisposeManaged()
        {
        }

        private void DisposeUnmanaged()
        {
        }

        #endregion

        public unsafe CaIFilter* GetFilter()
        {
            return m_caIFilter;
        }


        /// <summary>
        /// The filter does not own this pointer, so disposing a CaMgdIFilter leaves the native
        /// filter alive.
        /// </summary>
        private unsafe CaIFilter* m_caIFilter;
        #region IDisposable Members

        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                DisposeManaged();
            }
            else
            {
                DisposeUnmanaged();
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion
    }

    public partial class CaMgdFilters : IDisposable
    {
        public unsafe CaMgdFilters()
        {
            // The constructor requests 0x20 bytes and runs Module1.bhd on them. If the allocation
            // returns null, m_pCaFilters stays null and later calls pass null on to Module1.
            CaFilters* cFilter = (CaFilters*)Module1.@new(0x20);
            m_pCaFilters = (cFilter != null) ? Module1.bhd(cFilter) : null;
        }

        #region IDisposable Members

        private unsafe void DisposeManaged()
        {
            CaFilters* cFilter = m_pCaFilters;
            if (cFilter != null)
            {
                // Module1.bhc runs on the object before delete frees its memory. Setting the field
                // to null afterwards makes a second Dispose do nothing.
                Module1.bhc(cFilter);
                Module1.delete(cFilter);
                m_pCaFilters = null;
            }
        }

        private unsafe void DisposeUnmanaged()
        {
            // This matches DisposeManaged, so the collection is freed whichever flag Dispose
            // receives.
            CaFilters* cFilter = m_pCaFilters;
            if (cFilter != null)
            {
                Module1.bhc(cFilter);
                Module1.delete(cFilter);
                m_pCaFilters = null;
            }
        }

        #endregion
        public unsafe int Size
        {
            get
            {
                // The count is read from the native collection on each access and is not cached.
                return Module1.bhb(m_pCaFilters);
            }
        }

        public unsafe void Remove(CaMgdIFilter filter)
        {
            // A wrapper holding a null pointer is skipped. A null filter argument throws when
            // GetFilter is called.
            if (filter.GetFilter() != null)
            {
                Module1.bgy(m_pCaFilters, filter.GetFilter());
            }
        }

        public unsafe void AddFilter(CaMgdIFilter filter)
        {
            // Unlike Remove, this method passes the pointer on even when it is null.
            Module1.bgz(m_pCaFilters, filter.GetFilter());
        }

        public unsafe CaMgdIFilter this[int index]
        {
            get
            {
                CaMgdIFilter filter;
                // With a Size of 3, indexes 0 to 2 return a wrapper, while 3 or -1 return null
                // instead of throwing. Each call builds a new wrapper around the stored pointer.
                if (index < Module1.bhb(m_pCaFilters) && index >= 0)
                {
                    filter = new CaMgdIFilter(Module1.bha(m_pCaFilters, index));
                }
                else
                {
                    filter = null;
                }
                return filter;
            }
        }
        public unsafe CaFilters* Value
        {
            get
            {
                // The raw pointer is null after Dispose, so callers must not keep it beyond this
                // object's lifetime.
                return m_pCaFilters;
            }
        }

        private unsafe CaFilters* m_pCaFilters;
        #region IDisposable Members

        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                DisposeManaged();
            }
            else
            {
                DisposeUnmanaged();
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion
    }

}
