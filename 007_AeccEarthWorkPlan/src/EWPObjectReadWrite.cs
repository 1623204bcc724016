/*
 * Gives scoped access to one database object: the constructor opens it in a transaction of its
 * own, DbObject exposes it, and an explicit Dispose, usually at the end of a using block, commits
 * and then disposes that transaction. Changes made through DbObject are therefore committed on
 * every explicit Dispose, including when the using block exits with an exception. A failed commit
 * is rethrown as an AutoCAD exception that keeps the original error status.
 */
using System;

using AeccEarthWorkPlan.Properties;

using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Runtime;

namespace AeccEarthWorkPlan
{

    public class EWPObjectReadWrite<ObjectType> : IDisposable where ObjectType : DBObject
    {
        Transaction transaction;
        bool disposed;
        /// <summary>Starts a transaction on the object's database and opens the object in it.</summary>
        public EWPObjectReadWrite(ObjectId objectId, OpenMode openMode)
        {
            transaction = objectId.Database.TransactionManager.StartTransaction();
            DbObject = (ObjectType)transaction.GetObject(objectId, openMode);
        }

        ~EWPObjectReadWrite()
        {
            Dispose(false);
        }

        public ObjectType DbObject { get; private set; }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private void Dispose(bool disposing)
        {
            if ( disposed )
                return;
            // Set before the commit, so a second Dispose, even after a failed commit, returns
            // early instead of committing again.
            disposed = true;

            try
            {
                if (disposing && transaction != null)
                {
                    transaction.Commit();
                }
            }
            catch (Autodesk.AutoCAD.Runtime.Exception exception)
            {
                throw new Autodesk.AutoCAD.Runtime.Exception(exception.ErrorStatus, "Transation commit failed.", exception);
            }
            finally
            {
                // From the finalizer nothing runs; the transaction is committed and disposed only
                // on an explicit Dispose.
                if (disposing)
                {
                    if (transaction != null)
                    {
                        transaction.Dispose();
                    }
                }
            }
        }
    }
}
