using System;
using System.IO;
using System.Security.Cryptography;

namespace Utilities
{
    /// <summary>
    /// 암호화 관련 클래스
    /// </summary>
    public class CryptoHelper : IDisposable
    {
        private bool disposed = false;
        private RSACryptoServiceProvider rsa;
        private RC2CryptoServiceProvider rc2;
       private string m_key = "KEY_PLACEHOLDER!";
       private string m_IV = "IV_PLACE";
        #region 생성자/소멸자
        /// <summary>
        /// 생성자
        /// </summary>
        public CryptoHelper()
        {
            CspParameters csparameters = new CspParameters();
            csparameters.Flags = CspProviderFlags.UseMachineKeyStore;
            this.rsa = new RSACryptoServiceProvider(csparameters);
            this.rc2 = new RC2CryptoServiceProvider();
            this.rc2.Key = System.Text.Encoding.Default.GetBytes(m_key);
            this.rc2.IV = System.Text.Encoding.Default.GetBytes(m_IV);
        }
        #endregion
        #region 인터페이스 구현
        /// <summary>
        /// Stream을 복호화하는 함수
        /// </summary>
        /// <param name="source">복호화할 스트림</param>
        /// <param name="output">복호화된 byte array</param>
        /// <returns>복호화된 Stream</returns>
        public Stream Decrypt(Stream source, out byte[] output)
        {
            MemoryStream result = null;

            ICryptoTransform transform = rc2.CreateDecryptor(rc2.Key, rc2.IV);

            CryptoStream decSource = new CryptoStream(source, transform, CryptoStreamMode.Read);

            long length = source.Length;

            if (length > int.MaxValue)
            {
                output = new byte[4096];
                MemoryStream all = new MemoryStream();
                int n;

                do
                {
                    //Read 함수를 호출해야 실제 Buffer에 Data가 할당된다.
                    n = decSource.Read(output, 0, output.Length);
                    all.Write(output, 0, n);
                }
                while (n > 0);
                output = all.ToArray();
            }
            else
            {
                // The plain text is shorter than the cipher text by its padding: read to the end (the final
                // block's padding is checked there) and keep only the bytes read.
                output = new byte[length];
                int read = 0, n;
                while ((n = decSource.Read(output, read, output.Length - read)) > 0)
                    read += n;
                Array.Resize(ref output, read);
            }

            result = new MemoryStream(output);
            return result;
        }

        /// <summary>
        /// Stream을 암호화하는 함수
        /// </summary>
        /// <param name="source">암호화할 Stream</param>
        /// <param name="output">암호화된 byte array</param>
        /// <returns>암호화된 Stream</returns>
        public Stream Encrypt(Stream source, out byte[] output)
        {
            MemoryStream result = null;
            MemoryStream toStream = new MemoryStream();

            ICryptoTransform transform = rc2.CreateEncryptor(rc2.Key, rc2.IV);



            CryptoStream fromStream = new CryptoStream(toStream, transform, CryptoStreamMode.Write);

            long length = source.Length;

            if (length > int.MaxValue)
            {
                output = new byte[4096];

                int n;
                while ((n = source.Read(output, 0, output.Length)) > 0)
                {
                    fromStream.Write(output, 0, n);
                }
            }
            else
            {
                output = new byte[length];
                source.Read(output, 0, output.Length);

                fromStream.Write(output, 0, output.Length);
            }

            fromStream.FlushFinalBlock();

            output = toStream.ToArray();
            result = new MemoryStream(output);
            return result;
        }

        /// <summary>
        /// Byte Array을 복호화하는 함수
        /// </summary>
        /// <param name="source">복호화할 Byte Array</param>
        /// <param name="output">복호화된 Byte Array</param>
        /// <returns>복호화된  Stream</returns>
        public Stream Decrypt(byte[] source, out byte[] output)
        {
            MemoryStream source2 = new MemoryStream(source);
            return this.Decrypt(source2, out output);
        }

        /// <summary>
        /// Byte Array을 암호화하는 함수
        /// </summary>
        /// <param name="source">암호화할 Byte Array</param>
        /// <param name="output">암호화된 Byte Array</param>
        /// <returns>암호화된 Stream</returns>
        public Stream Encrypt(byte[] source, out byte[] output)
        {
            MemoryStream source2 = new MemoryStream(source);
            return this.Encrypt(source2, out output);
        }
        #endregion
        #region Dispose
        /// <summary>
        /// 객체를 종료하기 위한 메서드
        /// </summary>
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }
        /// <summary>
        /// 객체 종료에 대한 실제 코드
        /// </summary>
        /// <param name="disposing">자신의 Dispose를 호출할지 여부</param>
        private void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                this.disposed = true;
            }
        }
        #endregion
    }
}
