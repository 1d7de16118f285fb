/*
 * A green-tinted slime tile that launches any NPC near it upward by setting the NPC's vertical
 * velocity to highJump while keeping its horizontal speed.
 */
using SFML.Graphics;
using SFML.System;
using Mario.NPCS;

namespace Mario.Tiles
{
    class Tile_Slime_Jump : Tile_Slime
    {
        /// <summary>
        /// In SFML screen coordinates Y grows downward, so -20 pixels per frame moves the NPC up.
        /// </summary>
        public float highJump = -20;
        public Tile_Slime_Jump(Level level) : base(level)
        {
            // Overwrites the SLIME type that was passed up through the base constructor.
            tileType = TileType.SLIME_JUMP;
            rect.FillColor = new Color(75, 188, 0);
        }
        public void JumpNPC(NPC npc)
        {
            npc.velocity = new Vector2f(npc.velocity.X, highJump);
        }
        public void FindNPC()
        {
            for (int i = 0; i < level.npc.Count; i++)
            {
                if (level.npc[i] != null)
                {
                    NPC npc = level.npc[i];
                    // The tile box is grown by 10 pixels on each side, so an NPC in range is
                    // relaunched on every Update it stays there.
                    FloatRect rectToTile = new FloatRect(Position - new SFML.System.Vector2f(10, 10), new SFML.System.Vector2f(SIZE, SIZE) + new SFML.System.Vector2f(20, 20));
                    FloatRect rectToNPC = new FloatRect(npc.Position - npc.rect.Origin, npc.sizeRect);
                    if (rectToTile.Intersects(rectToNPC))
                    {
                        JumpNPC(npc);
                    }
                }
            }

        }
        public override void SlimeUpdate()
        {
            FindNPC();
        }
    }
}
