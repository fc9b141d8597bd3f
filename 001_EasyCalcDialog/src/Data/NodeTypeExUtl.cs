/*
 * Normalizes extended node-type bytes and answers two capability questions about them. Both
 * predicates first pass the value through RegularNodeTypeNumberEx, so a variant byte such as 0x31
 * is masked to 0x01 (EX_GP3000) before their switch runs.
 */
namespace EasyCalcDialog.Data
{
    /// <summary>
    /// NodeTypeExを扱うUtil
    /// </summary>
    public class NodeTypeExUtl
    {
        /// <summary>
        /// extTypeをbaseTypeの形にします。
        /// </summary>
        /// <param name="bNodeTypeNumberEx">ExtType</param>
        /// <returns>BaseType</returns>
        public static NodeTypeNumberEx RegularNodeTypeNumberEx(NodeTypeNumberEx bNodeTypeNumberEx)
        {
            // The six listed types pass through unchanged because several of them use the high
            // nibble (EX_LT 0x41, EX_GP4000 0x21, EX_SP5000 0x81); any other value keeps only its
            // low four bits, so ERROR 0xFF becomes 0x0F and 0x31 becomes 0x01.
            switch (bNodeTypeNumberEx)
            {
                case NodeTypeNumberEx.EX_GP: // FALL THROUGH
                case NodeTypeNumberEx.EX_PC_HMI: // FALL THROUGH
                case NodeTypeNumberEx.EX_GP3000: // FALL THROUGH
                case NodeTypeNumberEx.EX_GP4000: // FALL THROUGH
                case NodeTypeNumberEx.EX_LT: // FALL THROUGH
                case NodeTypeNumberEx.EX_SP5000: break;
                default: return (NodeTypeNumberEx)((byte)bNodeTypeNumberEx & (byte)NodeTypeNumberEx.TYPE_MASK);
            }

            return bNodeTypeNumberEx;
        }

        /// <summary>
        /// Application_GPであるか判定します。
        /// </summary>
        /// <param name="bNodeTypeNumberEx">判定するタイプ。0xFFのマスク有り。</param>
        /// <returns></returns>
        public static bool IsAGP(NodeTypeNumberEx bNodeTypeNumberEx)
        {
            // EX_GP and EX_ProServerEX fall through to false; only the five listed types count.
            switch (RegularNodeTypeNumberEx(bNodeTypeNumberEx))
            {
                case NodeTypeNumberEx.EX_GP3000: // FALL THROUGH
                case NodeTypeNumberEx.EX_GP4000: // FALL THROUGH
                case NodeTypeNumberEx.EX_PC_HMI: // FALL THROUGH
                case NodeTypeNumberEx.EX_LT: // FALL THROUGH
                case NodeTypeNumberEx.EX_SP5000: return true;
            }

            return false;
        }

        public static bool CanUseTag(NodeTypeNumberEx bNodeTypeNumberEx)
        {
            // Narrower than IsAGP: EX_GP3000 and EX_LT answer false here.
            switch (RegularNodeTypeNumberEx(bNodeTypeNumberEx))
            {
                case NodeTypeNumberEx.EX_GP4000: // FALL THROUGH
                case NodeTypeNumberEx.EX_PC_HMI: // FALL THROUGH
                case NodeTypeNumberEx.EX_SP5000: return true;
            }

            return false;
        }
    }
}
