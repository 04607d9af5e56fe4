/*
 * Wraps another message formatter so that message bodies travel Deflate-compressed. Write lets the
 * wrapped formatter serialize the object into a scratch message, then stores a 4-byte
 * original-length prefix followed by the compressed bytes. Read undoes this: it reads the prefix,
 * decompresses no more than that many bytes into a fresh message carrying the same BodyType, and
 * hands it to the wrapped formatter. When the wrapped formatter is an XmlMessageFormatter, a
 * single-type formatter is built from the XML root name instead. Clone copies the wrapped
 * formatter too.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

using System.Messaging;
using System.IO;
using System.IO.Compression;
using System.Xml;

namespace Alvero.Messaging.Compression
{

    /// <summary>
    /// DeflateStreamクラスでメッセージ本文を圧縮するフォーマッター
    /// </summary>
    public class CompressFormatter : IMessageFormatter, ICloneable
    {
        #region const member variables

        /// <summary>
        /// バッファサイズ
        /// </summary>
        const int BUFFERSIZE = 1024;

        #endregion

        #region member variables

        /// <summary>
        /// ラップするフォマーター
        /// </summary>
        private IMessageFormatter m_BaseFormatter = null;

        #endregion

        #region constructors

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="BaseFormatter">ラップするフォマーター</param>
        public CompressFormatter(IMessageFormatter BaseFormatter)
        {
            m_BaseFormatter = BaseFormatter;
        }

        #endregion

        #region IMessageFormatter メンバ

        /// <summary>
        /// メッセージ内容を検査し、正常に逆シリアル化できるかを判断する
        /// </summary>
        /// <param name="message"></param>
        /// <returns></returns>
        public bool CanRead(Message message)
        {
            // Only checks that a body exists, not that it carries the length prefix and Deflate
            // data, so Read can still fail on a message this accepts.
            return message.BodyStream != null;
        }

        /// <summary>
        /// メッセージの内容を読み取って逆シリアル化する
        /// </summary>
        /// <param name="message"></param>
        /// <returns></returns>
        public object Read(Message message)
        {
            byte[] int32Bytes = new byte[4];

            // Assumes the body stream is positioned at its start, where Write placed the length
            // prefix.
            message.BodyStream.Read(int32Bytes, 0, int32Bytes.Length);

            // 元々のデータ長
            int len = BitConverter.ToInt32(int32Bytes, 0);

            // Zero is accepted and allows only an empty decompressed body.
            if (len < 0)
                throw new InvalidDataException("元々のデータ長が不正です。");

            // The compressed part is whatever follows the prefix; a 104-byte body gives 100 bytes
            // of Deflate data.
            long deflateLength = message.BodyStream.Length - int32Bytes.Length;

            // Body部しか含んでいない
            byte[] deflateData = new byte[deflateLength];

            // Body部の圧縮データを取り出す
            message.BodyStream.Read(deflateData, 0, (int)deflateLength);

            // Body部を解凍する（元々のデータ長を上限とする）
            byte[] dByte = Decompress(deflateData, len);

            // メッセージを作成する
            Message msg = new Message();

            // Write copied the wrapped formatter's BodyType onto the sent message, so passing it
            // on restores what the wrapped formatter expects.
            msg.BodyType = message.BodyType;

            // BodyStreamへセットする
            // A new Message has no body stream under Mono, so one is given before the write.
            msg.BodyStream = new MemoryStream();
            msg.BodyStream.Write(dByte, 0, dByte.Length);

            // Rewound after the write so the wrapped formatter reads from the first byte.
            msg.BodyStream.Position = 0;

            // Mono's XmlMessageFormatter tries its target types one after another on the same
            // stream without rewinding it, so only its first type can be read: the type whose
            // name the root element carries is handed on alone.
            XmlMessageFormatter xmlFormatter = m_BaseFormatter as XmlMessageFormatter;
            if (xmlFormatter != null)
            {
                // A separate stream over the same bytes is used so peeking at the root leaves
                // msg.BodyStream at position 0.
                XmlReader root = XmlReader.Create(new MemoryStream(dByte));
                root.MoveToContent();
                // Matches the element's local name against the unqualified type name; Array.Find
                // returns the first match.
                Type type = Array.Find(xmlFormatter.TargetTypes, t => t.Name == root.LocalName);
                // With no matching type, falls through to the wrapped formatter with all its
                // types.
                if (type != null)
                    return new XmlMessageFormatter(new Type[] { type }).Read(msg);
            }

            // 内部のフォーマッタで逆シリアル化する
            return m_BaseFormatter.Read(msg);
        }

        /// <summary>
        /// 指定オブジェクトをシリアル化し、メッセージ本文に書き込む
        /// </summary>
        /// <param name="message"></param>
        /// <param name="obj"></param>
        public void Write(Message message, object obj)
        {
            // Scratch message that captures the wrapped formatter's output before compression.
            Message Ret = new Message();

            // シリアル化
            m_BaseFormatter.Write(Ret, obj);

            message.BodyType = Ret.BodyType;

            // Receives the length prefix in BitConverter's machine byte order, which Read decodes
            // the same way, then the compressed bytes.
            MemoryStream resultStream = new MemoryStream();

            // Convert.ToInt32 throws OverflowException for a body longer than int.MaxValue bytes.
            int len = Convert.ToInt32(Ret.BodyStream.Length);

            byte[] Bytes = new byte[len];

            // Rewound because the wrapped formatter may leave the position at the end of what it
            // wrote.
            Ret.BodyStream.Position = 0;

            // Body部をBytes配列へ取り出す
            Ret.BodyStream.Read(Bytes, 0, len);

            // データサイズを4バイト先頭へ書き込む
            resultStream.Write(BitConverter.GetBytes(len), 0, 4);

            // Body部を圧縮する
            byte[] compByte = Compress(Bytes);

            // Body部を結果ストリームへ書き込む
            resultStream.Write(compByte, 0, compByte.Length);

            // Rewound so the receiver starts reading at the length prefix.
            resultStream.Position = 0;

            message.BodyStream = resultStream;
        }

        #endregion

        #region private functions

        /// <summary>
        /// 圧縮したデータを解凍する
        /// </summary>
        /// <param name="data">圧縮データ</param>
        /// <returns>解凍したデータ</returns>
        private byte[] Decompress(byte[] data)
        {
            // int.MaxValue as the cap leaves only the int range as a limit.
            return Decompress(data, int.MaxValue);
        }

        /// <summary>
        /// 圧縮したデータを指定サイズを上限として解凍する
        /// </summary>
        /// <param name="data">圧縮データ</param>
        /// <param name="maxLength">解凍後のデータの最大長</param>
        /// <returns>解凍したデータ</returns>
        private byte[] Decompress(byte[] data, int maxLength)
        {

            // One buffer reused for every chunk read from the Deflate stream.
            byte[] lenBytes = new byte[BUFFERSIZE];

            // Kept as long so adding a chunk cannot overflow before the comparison with an int
            // cap.
            long total = 0;

            // 解凍後のデータ
            List<byte> resultByte = new List<byte>();

            DeflateStream compressedzipStream = new DeflateStream(new MemoryStream(data), CompressionMode.Decompress);

            int len;

            // 解凍
            while ((len = compressedzipStream.Read(lenBytes, 0, BUFFERSIZE)) > 0)
            {
                total += len;
                // Checked after each chunk: with a cap of 1500, chunks of 1024 and 1024 give 2048
                // and throw, while exactly 1500 passes.
                if (total > maxLength)
                    throw new InvalidDataException("解凍後のデータが元々のデータ長を超えています。");
                // 1024バイト未満なら余分な0を削る
                if (len != BUFFERSIZE)
                {
                    // A short read fills only the start of the buffer, so only those len bytes are
                    // copied.
                    byte[] bytes = new byte[len];
                    Array.Copy(lenBytes, bytes, len);
                    resultByte.AddRange(bytes);
                }
                else
                    resultByte.AddRange(lenBytes);
            }

            return resultByte.ToArray();
        }

        /// <summary>
        /// データを圧縮する
        /// </summary>
        /// <param name="data">圧縮するデータ</param>
        /// <returns>圧縮したデータ</returns>
        private byte[] Compress(byte[] data)
        {
            MemoryStream memStream = new MemoryStream();

            // Compressed output accumulates in memStream.
            DeflateStream compStream = new DeflateStream(memStream, CompressionMode.Compress);

            //圧縮
            compStream.Write(data, 0, data.Length);

            compStream.Flush();

            // Closing writes the final Deflate block, without which the data could not be fully
            // decompressed.
            compStream.Close();

            // ToArray still works after the MemoryStream has been closed along with the Deflate
            // stream.
            return memStream.ToArray();

        }
        #endregion

        #region ICloneable メンバ

        /// <summary>
        /// ラップするフォマーターを複製した新しいインスタンスを作成する
        /// </summary>
        /// <returns></returns>
        public object Clone()
        {
            // The clone result is cast back, so it throws InvalidCastException if the wrapped
            // formatter's Clone returns some other type.
            return new CompressFormatter((IMessageFormatter)m_BaseFormatter.Clone());
        }

        #endregion
    }
}
