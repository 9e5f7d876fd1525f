/*
 * Holds an open MySqlDataReader together with its connection so one using block releases both:
 * Dispose disposes the reader, then the connection, and marks the container disposed, after which
 * Reader throws ObjectDisposedException.
 */
using System;
using MySql.Data.MySqlClient;

namespace altatec.Database
{
    public class DisposableContainer : IDisposable
    {
        private MySqlDataReader _reader;
        private MySqlConnection _conn;
        private bool _disposed;

        public MySqlDataReader Reader
        {
            get { if (_disposed) throw new ObjectDisposedException("MySqlDataReader"); return _reader; }
        }

        public DisposableContainer(MySqlConnection conn, MySqlDataReader reader)
        {
            _conn = conn;
            _reader = reader;
        }
        
        /// <summary>
        /// Without Dispose, the finalizer only nulls the fields; the reader and the connection are
        /// disposed only through Dispose.
        /// </summary>
        ~DisposableContainer()
        {
            Dispose(false);
        }
        
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        
        protected void Dispose(bool disposing)
        {
            // Later calls do nothing once the container is disposed.
            if (!_disposed)
            {
                if (disposing)
                {
                    //release managed resources
                    if (_reader != null)
                        _reader.Dispose();
                    if (_conn != null)
                        _conn.Dispose();
                }

                _reader = null;
                _conn = null;

                _disposed = true;
            }
        }
    }
}
