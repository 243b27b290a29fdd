/*
 * Encrypts and decrypts text with Triple DES, deriving the key and IV from a password and salt
 * through Rfc2898DeriveBytes (PBKDF2) on every call. Encrypt turns the text into UTF-16 bytes,
 * derives the key material, encrypts, and keeps both the raw and the Base64 ciphertext in fields.
 * Both decrypt paths store the ciphertext, derive the same key, decrypt into the source byte
 * field, and decode it to text only while Result.Code stays 0. Outcomes and errors come back
 * through instance fields and Result rather than return values, so one instance carries state from
 * call to call.
 */
using System;
using System.Linq;
using System.Text;

using System.Security.Cryptography;

using System.IO;


namespace evnobex
{
    public class welleTra3DES : ICryptor 
    {
        #region 自身のプロパティ

        private evnobexReturns m_Result;

        //文字列から作成されたパスワードを利用する場合
        private Byte[] m_DesKey; //3DES暗号化のキー
        private Byte[] m_DesIV;  //3DES暗号化のIVの値


        /// <summary>
        /// Holds plaintext bytes in both directions: the input of Encrypt3DES and the output of
        /// Decrypt3DES.
        /// </summary>
        private Byte[] m_Source; //暗号化する文字列
        private string m_SourcePlane;
        private Byte[] m_EncryptedSource; //暗号化した文字列
        private string m_EncryptedSourceBase64; //暗号化文字列のBase64
        #endregion

        #region コンストラクタ

        //文字列から暗号化に使用するソルトを文字列生成して利用
        public welleTra3DES(string sPassword, int nKeySize, int nBlockSize, string sSalt)
        {
            Result = new evnobexReturns();
            Result.Reset();

            // Iteration count for key derivation; ProcRepeat can change it, and encryption and
            // decryption must use the same value to get the same key.
            m_nRepeat = 1000;
            Password = sPassword;
            // Key and block sizes are in bits and are divided by 8 later: for example, 192 gives a
            // 24-byte key and 64 gives an 8-byte IV, matching the 8-byte Triple DES block.
            KeySize = nKeySize;
            BlockSize = nBlockSize;
            Salt = sSalt;

        }

        #endregion

        #region 他のクラスが呼び出すプロパティ

        public evnobexReturns Result
        {
            get
            {
                return m_Result;
            }
            set
            {
                m_Result = value;
            }
        }
        
        public byte[] SourceText
        {
            get
            {
                return m_Source;
            }
            set
            {
                m_Source = value;
            }
        }

        public string SourceTextPlane
        {
            get
            {
                return m_SourcePlane;
            }
        }

        //暗号化された文字列を復号の場合
        public byte[] EncryptedSource
        {
            get
            {
                return m_EncryptedSource;
            }
            set
            {
                m_EncryptedSource = value;
            }
        }

        public string EncryptedSourceBase64 { 
            get
            {
                return m_EncryptedSourceBase64;
            }
        }

        private string m_sPassword;
        private int m_nKeySize;
        private int m_nBlockSize;
        private string m_sSalt;
        public string Password
        {
            get
            {
                return m_sPassword;
            }
            set
            {
                m_sPassword = value;
            }
        }
        public int KeySize
        {
            get
            {
                return m_nKeySize;
            }
            set
            {
                m_nKeySize = value;
            }
        }
        public int BlockSize
        {
            get
            {
                return m_nBlockSize;
            }
            set
            {
                m_nBlockSize = value;
            }
        }
        public string Salt
        {
            get
            {
                return m_sSalt;
            }
            set
            {
                m_sSalt = value;
            }
        }


        private int m_nRepeat;
        public int ProcRepeat
        {
            get
            {
                return m_nRepeat;
            }
            set
            {
                m_nRepeat = value;
            }
        }

        #endregion
        #region 共通処理

        //暗号化する文字列
        public void Encrypt(string sSource)
        {
            // 処理が失敗しても新たな処理では成功するかもしれないので
            // 一度 初期化する
            Result.Reset();
            //暗号化するバイト配列、この例ではバイト配列に文字列情報をエンコード、
            //同様にほかのファイルの情報をBYTE配列に格納するなど、応用が可能
            m_Source = System.Text.Encoding.Unicode.GetBytes(sSource);


            // The key is derived again on each call, so changes to Password, Salt, KeySize,
            // BlockSize or ProcRepeat take effect on the next operation.
            GenerateKeyFromPassword();

            Encrypt3DES();

            // Reads the ciphertext that Encrypt3DES has just written into m_EncryptedSource.
            m_EncryptedSourceBase64 = Convert.ToBase64String(this.EncryptedSource);


        }


        //暗号化されたソースを復号
        public void Decrypt(Byte[] EncryptedSource)
        {
            // 処理が失敗しても新たな処理では成功するかもしれないので
            // 一度 初期化する
            Result.Reset();
            //暗号化されたバイト配列
            this.m_EncryptedSource = EncryptedSource;

            GenerateKeyFromPassword();
            Decrypt3DES();
            //文字列としてデコード
            if (Result.Code == 0)
            {
                // SourceText now holds the bytes that Decrypt3DES wrote, and they are decoded as
                // UTF-16 to match Encrypt.
                this.m_SourcePlane = System.Text.Encoding.Unicode.GetString(SourceText);
            }
        }

        //暗号化された文字列を復号
        //暗号化された文字列はBase64エンコードされているため
        //配列にデコードしてから
        public void Decrypt3DES(string sEncryptedSourceBase64)
        {
            // 処理が失敗しても新たな処理では成功するかもしれないので
            // 一度 初期化する
            Result.Reset();
            // If the Base64 is invalid, Code becomes 1 and the method returns before key
            // derivation, so the ciphertext and plaintext fields keep their previous values.
            try
            {
                //暗号化されたバイト配列
                this.m_EncryptedSource = Convert.FromBase64String(sEncryptedSourceBase64);
            }
            catch (Exception ex)
            {
                m_Result.Code = 1;
                Result.AddErrorMessage(ex.Message);
                return;
            }

            GenerateKeyFromPassword();
            Decrypt3DES();
            //文字列としてデコード
            if (Result.Code == 0)
            {
                this.m_SourcePlane = System.Text.Encoding.Unicode.GetString(SourceText);
            }
        }
        /// <summary>
        /// The interface's string-based Decrypt goes through the Base64 path, while the public
        /// Decrypt overload takes raw bytes.
        /// </summary>
        void ICryptor.Decrypt(string sEncryptedSourceBase64)
        {
            Decrypt3DES(sEncryptedSourceBase64);
        }
        #endregion

        #region 個別処理

        private void GenerateKeyFromPassword()
        {
            //Saltの文字 代替キーに用いるSalt セキュリティを高めるのに利用する
            byte[] saltValue = System.Text.Encoding.UTF8.GetBytes(m_sSalt);

            // Key and IV are read one after the other from the same derived stream, so with 192
            // and 64 bits the first 24 bytes become the key and the next 8 become the IV; swapping
            // the two reads would change both values.
            Rfc2898DeriveBytes password
                =new Rfc2898DeriveBytes(m_sPassword, saltValue);
            //メソッドを呼ぶ回数を設定するには、IterationCountプロパティに代入します
            password.IterationCount = m_nRepeat;
            //既定では1000回呼ばれます
            //戻り値を暗号化キーとして使用する
            m_DesKey = password.GetBytes(m_nKeySize / 8);
            m_DesIV = password.GetBytes(m_nBlockSize / 8);
        }


        //3DESによって暗号化する
        private void Encrypt3DES()
        {

            //3DESオブジェクトを作成する
            TripleDESCryptoServiceProvider des = new TripleDESCryptoServiceProvider();

            //暗号化された結果を書き込むためのストリーム
            MemoryStream ms = new MemoryStream();
            CryptoStream cs = new CryptoStream(
                ms,
                des.CreateEncryptor(m_DesKey, m_DesIV),
                CryptoStreamMode.Write);

            //ソース（ByteArray）を暗号化されたデータを書き込むストリームに書き込む
            cs.Write(m_Source, 0, m_Source.Length);
            // Closing the stream writes the final padded block: 4 plaintext bytes become 8
            // ciphertext bytes, and 8 become 16. It must come before ToArray, or the last block is
            // missing; MemoryStream.ToArray still works after the stream is closed.
            cs.Close();

            m_EncryptedSource = ms.ToArray(); //暗号化されたデータの取得
            ms.Close();

        }

        //暗号化されたバイナリデータ
        //を3DESの共通キーiv/keyを使用して復号する
        private void Decrypt3DES()
        {
            // 暗号化したデータを復号化する
            TripleDESCryptoServiceProvider des =
                new TripleDESCryptoServiceProvider();
            //復号したデータを書き出すためのストリーム
            MemoryStream msDecrypt = new MemoryStream();
            CryptoStream csDecrypt = new CryptoStream(
                msDecrypt,
                des.CreateDecryptor(m_DesKey, m_DesIV),
                CryptoStreamMode.Write);

            //復号するデータを書き込む //msDecryptに復号されたデータを格納
            csDecrypt.Write(m_EncryptedSource, 0, m_EncryptedSource.Length);
            try
            {
                // A wrong key, wrong IV or damaged ciphertext usually fails the padding check on
                // the final block. That failure surfaces here rather than at Write.
                csDecrypt.Close(); //復号に失敗するとここで例外
            }
            catch (System.Exception ex)
            {
                // On failure, m_Source still receives whatever was decrypted, so callers decode it
                // only when Code is 0.
                this.Result.Code = 1;
                Result.AddErrorMessage(ex.Message);
            }
            //復号されたデータを取得する
            m_Source = msDecrypt.ToArray();
            msDecrypt.Close();
        }



        #endregion
    }
}
