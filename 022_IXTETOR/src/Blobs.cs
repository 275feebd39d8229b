/*
 * Stores serialised object text as rows in the blob transfer table and hands them back by id. Add
 * inserts a row and returns its generated key. Remove reads that row, hard-deletes it and returns
 * the stored text, so each blob can be retrieved only once.
 */
using System;
using System.Linq.Expressions;
using System.Linq;
using System.Data;
using IXTETOR.db;
using System.Data.SqlClient;
namespace IXTETOR
{ // Object data transfer
    public static class Blobs
    {   // Save and retrieve serialised objects via web services

        #region Operations
        public static int Add(string serialisedObject, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                var bt = new BlobTransfer();
                bt.Blob = serialisedObject;
                ctx.AddToBlobTransfers(bt);
                ctx.SaveChanges();
                // The key is read only after SaveChanges, since it is filled in when the insert is
                // stored.
                return bt.BlobId;
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        public static string Remove(int blobId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                var blob = ctx.BlobTransfers.Where(b => b.BlobId == blobId).FirstOrDefault();
                // An unknown id returns null without saving, so callers cannot tell a missing blob
                // from one whose stored text was null.
                if (blob == null) return null;
                // hard delete the transferred object
                ctx.DeleteObject(blob);

                ctx.SaveChanges();
                // The text is read from the entity still held in memory after the delete has been
                // saved.
                return blob?.Blob;
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }
        #endregion

    }
}
