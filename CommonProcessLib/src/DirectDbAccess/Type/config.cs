/*
 * Gathers PostgreSQL connection settings (host, port, database, user, password, encoding) as local
 * values inside a single private method of an otherwise empty class.
 */
using System;

using CommonClassLib.Types;
using CommonClassLib.Types.Db.Tables;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

namespace CommonProcessLib.DirectDbAccess.Type
{
    public class config
    {
        private void getConnectinfo()
        {
            string ipAddress = "192.168.1.200";
            string port = "5432";
            string db = "sampledb";
            string userId = "DB_USER";
            string passWord = "DB_PASSWORD";
            string encoding = "UNICODE";
        }

    }
    
}
