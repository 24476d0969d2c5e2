/*
 * Shared base for the XMODEM and YMODEM transfer variants. The constructor turns the chosen
 * protocol into three feature flags that subclasses read: file-information sector, 1K blocks and
 * CRC. WaitForInput gives subclasses a wait on the connection that can be cancelled. XModemSector
 * pairs a block index with its data bytes.
 */
using System;
using CommStudio.Comm;
using System.Runtime.Remoting.Messaging;

namespace TransferStudio
{
    /// <summary>
    /// Subclasses must pass one of the four protocol values handled in the constructor; any other
    /// value throws NotSupportedException before any field is set.
    /// </summary>
    abstract class TransferProtocolXYModemBase : TransferProtocolBase
    {
        protected const byte NUL = 0x00;	// Null byte
        protected const byte SOH = 0x01;
        protected const byte EOT = 0x04;    // EOT終了
        protected const byte ACK = 0x06;    // 受領
        protected const byte BACK = 0x08;   // Back space
        protected const byte DLE = 0x10;    // 制御コード通知
        protected const byte NAK = 0x15;    // 否定
        protected const byte SUB = 0x1A;    // EOF重複して使用されるときがある
        protected const byte STX    = 0x02; // XモデムでのブロックSTX
        protected const byte CAN    = 0x18; // CAN
        protected const byte XON    = 0x11; // XON DC1
        protected const byte XOF    = 0x19; // XOFF
        protected const byte SYN    = 0x16; // SYN

        // トランスファープロトコル情報
        protected TransferProtocol protocol;

        /// <summary>
        /// These three flags are set only in the constructor and fixed for the object's lifetime.
        /// </summary>
        protected bool hasFileInfoSector;		// ファイル情報セクタ
        protected bool preferLargeSectors;		// 1Kブロック
        protected bool preferCrc;				// CRC使用

        protected bool receivedEmptyFilename; // 空文字


        /// <summary>
        /// 指定バイト数の入力を待つ
        /// </summary>
        protected bool WaitForInput(int count)
        {
            // The read timeout is set to 1000 once, before the loop, and stays set on the
            // connection after the method returns.
            connection.ReadTimeOut = 1000; 

            // Cancellation is checked before each of the ten tries, so a cancel request is noticed
            // between waits, not only at the start.
            for (int i = 0; i < 10; i++)
            {
                if (cancel)
                {
                    // キャンセル通知を受けならば
                    throw new TransferLocalCanceledException();
                }
                if (connection.WaitForInput(count))
                {
                    // 読み込み可能
                    return true;
                }
            }
            // False means all ten waits ended without the requested count arriving.
            return false;
        }

        /// <summary>
        /// Flag results: XmodemChecksum sets none, XmodemCrc sets CRC only, Xmodem1K sets 1K blocks
        /// and CRC, Ymodem sets all three.
        /// </summary>
        public TransferProtocolXYModemBase(Transfer2 Transfer, TransferProtocol protocol) : base(Transfer)
        {
            //プロトコルを番号で判定
            switch (protocol)
            {
                case TransferProtocol.XmodemChecksum://チェックサム
                    hasFileInfoSector = false;
                    preferLargeSectors = false;
                    preferCrc = false;
                    break;
                case TransferProtocol.XmodemCrc://CRC
                    hasFileInfoSector = false;
                    preferLargeSectors = false;
                    preferCrc = true;
                    break;
                case TransferProtocol.Xmodem1K://1Kブロック
                    hasFileInfoSector = false;
                    preferLargeSectors = true;
                    preferCrc = true;
                    break;
                case TransferProtocol.Ymodem://ブロック
                    hasFileInfoSector = true;
                    preferLargeSectors = true;
                    preferCrc = true;
                    break;
                default:
                    throw new NotSupportedException();
            }

            this.protocol = protocol;

            //ファイル名
            receivedEmptyFilename = false;
        }

        /// <summary>
        /// Only Ymodem counts as a batch protocol, the same case that is the only one with
        /// hasFileInfoSector set.
        /// </summary>
        public override bool IsBatchProtocol()
        {
            return (protocol == TransferProtocol.Ymodem);
        }
    }

    #region XYModem sector
    // XYModem Sector
    class XModemSector
    {
        int index;
        byte[] data;

        /// <summary>
        /// Keeps the array reference it is given, not a copy, so later changes to the caller's
        /// array show through Data.
        /// </summary>
        public XModemSector(int index, byte[] data)
        {
            this.index = index;
            this.data = data;
        }

        /// <summary>
        /// インデックス
        /// </summary>
        public int Index
        {
            get { return index; }
        }

        /// <summary>
        /// データ
        /// </summary>
        public byte[] Data
        {
            get
            {
                return data;
            }
        }
    }
    #endregion
}
