// Stand-in for the ERP's Microsoft SQL Server: one TDS client connection (PRELOGIN, LOGIN7, SQL batches, RPC
// sp_executesql and procedure calls, transaction-manager requests, attention), served on its own thread.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServerStandIn
{
    sealed class TdsConnection
    {
        static int lastSpid = 50;
        readonly TcpClient client;
        readonly Stream s;
        readonly ISqlEngine engine;
        readonly TdsPacketWriter w;
        ISqlSession session;
        string loginDb = "";
        bool allHeaders = true;
        long tranId, lastTranId;

        public TdsConnection(TcpClient client, ISqlEngine engine)
        {
            this.client = client; this.engine = engine;
            client.NoDelay = true;
            s = client.GetStream();
            w = new TdsPacketWriter(s) { Spid = System.Threading.Interlocked.Increment(ref lastSpid) };
        }

        public void Run()
        {
            try
            {
                for (byte type, status; ReadMessage(out type, out status, out var msg);)
                {
                    // Both reset bits, 0x08 and 0x10, reopen the whole session, but in TDS the
                    // 0x10 bit asks for a reset that keeps the transaction state, which this does
                    // not do.
                    if ((status & 0x18) != 0 && session != null) ResetSession();
                    switch (type)
                    {
                        case 0x12: PreLogin(); break;
                        case 0x10: if (!Login(msg)) return; break;
                        case 0x01: Batch(msg); break;
                        case 0x03: Rpc(msg); break;
                        case 0x0E: TransactionManager(msg); break;
                        case 0x06: w.Begin(); Tds.DoneToken(w, Tds.Done, Tds.DoneAttn, 0, 0); w.End(); break;
                        // Any other message type, including bulk load (0x07), ends the connection
                        // here, whereas SQL Server serves bulk load.
                        default: return;
                    }
                }
            }
            catch (IOException) { }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
            finally
            {
                try { session?.Dispose(); } catch { }
                client.Close();
            }
        }

        /// <summary>Reads packets up to the one marked end-of-message; false on end of stream.</summary>
        bool ReadMessage(out byte type, out byte status, out byte[] msg)
        {
            var m = new MemoryStream();
            var h = new byte[8];
            type = 0; status = 0; msg = null;
            for (bool first = true; ; first = false)
            {
                if (!ReadFull(h, 8)) return false;
                if (first) { type = h[0]; status = h[1]; }
                int len = (h[2] << 8) | h[3];
                if (len < 8) throw new IOException("bad packet");
                var body = new byte[len - 8];
                if (!ReadFull(body, body.Length)) return false;
                m.Write(body, 0, body.Length);
                if ((h[1] & 1) != 0) break;
            }
            msg = m.ToArray();
            return true;
        }

        bool ReadFull(byte[] b, int n)
        {
            for (int off = 0, k; off < n; off += k)
                if ((k = s.Read(b, off, n - off)) == 0) return false;
            return true;
        }

        void PreLogin()
        {
            // VERSION, ENCRYPTION (not supported: no TLS), INSTOPT, THREADID, MARS (off)
            byte[][] opts = { new byte[] { 12, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[4], new byte[] { 0 } };
            var m = new TdsMem();
            int off = opts.Length * 5 + 1;
            for (int i = 0; i < opts.Length; i++)
            {
                m.U8(i); m.U8(off >> 8); m.U8(off); m.U8(0); m.U8(opts[i].Length);
                off += opts[i].Length;
            }
            m.U8(0xFF);
            foreach (var o in opts) m.Put(o);
            w.Begin(); w.Put(m.Bytes); w.End();
        }

        bool Login(byte[] msg)
        {
            var r = new TdsReader(msg);
            uint version = (uint)BitConverter.ToInt32(msg, 4);
            allHeaders = (version >> 24) >= 0x72;
            int packetSize = Math.Clamp(BitConverter.ToInt32(msg, 8), 512, 32767);
            // Only the TDS version, packet size and database name are read from LOGIN7, and the
            // user name and password are ignored. Any login therefore succeeds unless opening the
            // session throws, whereas SQL Server checks the credentials.
            int dbOff = BitConverter.ToUInt16(msg, 68), dbLen = BitConverter.ToUInt16(msg, 70);
            r.Pos = dbOff;
            loginDb = dbLen > 0 ? r.Uni(dbLen) : "master";
            w.Begin();
            try { session = engine.OpenSession(loginDb); }
            catch (Exception e)
            {
                var se = e as SqlErrorException;
                Tds.Error(w, se?.Number ?? 4060, 1, 11, e.Message, "", 1);
                Tds.Error(w, 18456, 1, 14, "Login failed for user.", "", 1);
                Tds.DoneToken(w, Tds.Done, Tds.DoneError, 0, 0);
                w.End();
                return false;
            }
            Tds.EnvChange(w, 1, session.Database, "master");
            Tds.EnvChange(w, 7, Tds.Collation, new byte[0]);
            Tds.EnvChange(w, 4, packetSize.ToString(), "4096");
            var ack = new TdsMem();
            // LOGINACK always names TDS 7.4, whatever version the client sent, whereas SQL Server
            // answers with the version it agrees on with the client.
            ack.U8(1); ack.Put(new byte[] { 0x74, 0, 0, 4 }); ack.BVarChar("Microsoft SQL Server"); ack.Put(new byte[] { 12, 0, 0x07, 0xD0 });
            w.U8(0xAD); w.U16((int)ack.M.Length); w.Put(ack.Bytes);
            Tds.DoneToken(w, Tds.Done, 0, 0, 0);
            w.End();
            w.PacketSize = packetSize;
            return true;
        }

        /// <summary>A pooled connection handed out again: the session starts afresh, as sp_reset_connection does.</summary>
        void ResetSession()
        {
            try { session.Dispose(); } catch { }
            session = null; tranId = 0;
            session = engine.OpenSession(loginDb);
        }

        void Batch(byte[] msg)
        {
            var r = new TdsReader(msg);
            if (allHeaders) r.SkipAllHeaders();
            string sql = Encoding.Unicode.GetString(msg, r.Pos, msg.Length - r.Pos);
            w.Begin();
            bool ok = Execute(sql, new SqlParam[0], Tds.Done);
            Tds.DoneToken(w, Tds.Done, ok ? 0 : Tds.DoneError, 0, 0);
            w.End();
        }

        /// <summary>Runs one text through the engine, writing result sets, row counts and the error if any; false on error.</summary>
        bool Execute(string sql, IReadOnlyList<SqlParam> ps, byte doneToken)
        {
            string db = session.Database;
            bool ok = true;
            try
            {
                session.Execute(sql, ps, res =>
                {
                    if (res.Error != null)
                    {
                        Tds.Error(w, res.Error.Number, 1, res.Error.Severity, res.Error.Message, "", 1);
                        Tds.DoneToken(w, doneToken, Tds.DoneMore | Tds.DoneError, 0, 0);
                        Log(res.Error.Number, res.Error.Message, sql);
                        ok = false;
                    }
                    else if (res.Rows != null && res.Rows.Columns.Count > 0)
                    {
                        Tds.ResultSet(w, res.Rows);
                        Tds.DoneToken(w, doneToken, Tds.DoneMore | Tds.DoneCount, Tds.CmdSelect, res.Rows.Rows.Count);
                    }
                    else if (res.RowCount >= 0)
                        Tds.DoneToken(w, doneToken, Tds.DoneMore | Tds.DoneCount, Tds.CmdInsert, res.RowCount);
                });
            }
            catch (Exception e) when (!(e is IOException || e is SocketException || e is ObjectDisposedException))
            {
                var se = e as SqlErrorException;
                Tds.Error(w, se?.Number ?? 50000, 1, se?.Severity ?? 16, e.Message, "", 1);
                Log(se?.Number ?? 50000, e.Message, sql);
                ok = false;
            }
            if (session.Database != db) Tds.EnvChange(w, 1, session.Database, db);
            return ok;
        }

        /// <summary>Each error answered goes to stderr with its statement text, as a server's error log.</summary>
        static void Log(int number, string message, string sql) =>
            Console.Error.WriteLine($"error {number}: {message} | {sql.Replace('\n', ' ').Replace('\r', ' ')}");

        void Rpc(byte[] msg)
        {
            var r = new TdsReader(msg);
            if (allHeaders) r.SkipAllHeaders();
            w.Begin();
            while (r.More)
            {
                string proc; int procId = 0;
                int nameLen = r.U16();
                // Of the well-known procedure ids, only 10 (sp_executesql) is recognised. Others
                // that SQL Server serves, such as sp_prepare, sp_execute and sp_prepexec, get
                // error 2812 here.
                if (nameLen == 0xFFFF) { procId = r.U16(); proc = procId == 10 ? "sp_executesql" : "#" + procId; }
                else proc = r.Uni(nameLen);
                r.U16(); // option flags
                var ps = new List<SqlParam>();
                bool ok = true;
                string error = null;
                try
                {
                    while (r.More && r.B[r.Pos] != 0x80 && r.B[r.Pos] != 0xFF && r.B[r.Pos] != 0xFE)
                    {
                        var p = new SqlParam { Name = r.Uni(r.U8()) };
                        r.U8(); // status flags (output parameters get no value back)
                        p.Value = Tds.ReadValue(r, out p.SqlType);
                        ps.Add(p);
                    }
                }
                catch (SqlErrorException e) { error = e.Message; r.Pos = r.B.Length; }
                if (r.More) r.U8(); // batch separator
                string bare = proc.Replace("[", "").Replace("]", "");
                if (bare.StartsWith("dbo.", StringComparison.OrdinalIgnoreCase)) bare = bare.Substring(4);
                if (error != null)
                {
                    Tds.Error(w, 8016, 1, 16, error, proc, 1); ok = false;
                }
                else if (bare.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
                {
                    if (ps.Count == 0 || !(ps[0].Value is string sql))
                    { Tds.Error(w, 8144, 1, 16, "Procedure or function sp_executesql has no statement.", proc, 1); ok = false; }
                    else
                    {
                        var decl = ps.Count > 1 ? ps[1].Value as string : null;
                        var args = ps.GetRange(Math.Min(2, ps.Count), ps.Count - Math.Min(2, ps.Count));
                        ApplyDeclarations(decl, args);
                        ok = Execute(sql, args, Tds.DoneInProc);
                    }
                }
                else if (procId != 0)
                { Tds.Error(w, 2812, 1, 16, $"The stand-in server does not support system procedure id {procId}.", "", 1); ok = false; }
                else
                {
                    var sb = new StringBuilder("EXEC ").Append(proc);
                    for (int i = 0; i < ps.Count; i++)
                    {
                        if (ps[i].Name == "") ps[i].Name = "@__p" + i;
                        sb.Append(i == 0 ? " " : ", ").Append(ps[i].Name).Append('=').Append(ps[i].Name);
                    }
                    ok = Execute(sb.ToString(), ps, Tds.DoneInProc);
                }
                w.U8(Tds.ReturnStatus); w.I32(ok ? 0 : -6);
                Tds.DoneToken(w, Tds.DoneProc, (ok ? 0 : Tds.DoneError) | (r.More ? Tds.DoneMore : 0), 0, 0);
            }
            w.End();
        }

        /// <summary>Takes the declared types ("@p int, @q nvarchar(10)") of sp_executesql as the parameters' SqlType.</summary>
        static void ApplyDeclarations(string decl, List<SqlParam> args)
        {
            if (string.IsNullOrEmpty(decl)) return;
            var types = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (Match m in Regex.Matches(decl, @"(@[\w@#$]+)\s+((?:[^,(]|\([^)]*\))+)"))
                types[m.Groups[1].Value] = Regex.Replace(m.Groups[2].Value.Trim(), @"\s+(output|out)$", "", RegexOptions.IgnoreCase);
            foreach (var p in args)
                if (types.TryGetValue(p.Name, out var t)) p.SqlType = t;
        }

        void TransactionManager(byte[] msg)
        {
            var r = new TdsReader(msg);
            if (allHeaders) r.SkipAllHeaders();
            int req = r.U16();
            w.Begin();
            string sql = null, name = "";
            int env = 0;
            switch (req)
            {
                // The isolation-level byte is skipped, so the level the client asks for is not
                // applied, unlike in SQL Server.
                case 5: r.U8(); if (r.More) name = r.Uni(r.U8()); sql = "BEGIN TRAN"; env = 8; break;
                // The flag that asks for a new transaction after the commit is not read, so none
                // is begun here. SQL Server begins one when the flag is set.
                case 7: if (r.More) name = r.Uni(r.U8()); sql = "COMMIT TRAN"; env = 9; break;
                case 8:
                    if (r.More) name = r.Uni(r.U8());
                    sql = name == "" ? "ROLLBACK TRAN" : "ROLLBACK TRAN " + name; env = name == "" ? 10 : 0; break;
                case 9: if (r.More) name = r.Uni(r.U8()); sql = "SAVE TRAN " + name; break;
            }
            bool ok = true;
            // Only begin, commit, rollback and save requests are served. DTC requests that SQL
            // Server accepts, such as getting the DTC address or propagating a transaction, end in
            // error 3910 here.
            if (sql == null) { Tds.Error(w, 3910, 1, 16, $"Transaction request {req} is not supported.", "", 1); ok = false; }
            else
            {
                ok = Execute(sql, new SqlParam[0], Tds.Done);
                if (ok && env == 8) { tranId = ++lastTranId; Tds.EnvChange(w, 8, BitConverter.GetBytes(tranId), new byte[0]); }
                else if (ok && env != 0 && tranId != 0) { Tds.EnvChange(w, env, new byte[0], BitConverter.GetBytes(tranId)); tranId = 0; }
            }
            Tds.DoneToken(w, Tds.Done, ok ? 0 : Tds.DoneError, 0, 0);
            w.End();
        }
    }
}
