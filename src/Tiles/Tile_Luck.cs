/*
 * A block that reacts when the player hits it from the cell directly below while moving up. It
 * then switches to the used texture and releases one randomly chosen NPC. The NPC is created
 * inactive and pushed up one pixel per Update until it clears the block's top, then it is
 * activated. isSet makes the trigger fire only once, and npcIsCreated ends the rise.
 */
using SFML.Graphics;
using SFML.System;
using System;
using Mario.NPCS;
using Mario.Particles;

namespace Mario.Tiles
{
    class Tile_Luck : Tile
    {
        public NPC createdNPC;
        public bool npcIsCreated;
        public bool isSet;
        public Tile_Luck(Level level) : base(Content.Tile_Luck, Color.White, TileType.LUCK, level)
        {

        }
        public void LuckNPC()
        {
            NPC newNPC = null;
            Random random = new Random();
            // Each branch draws a fresh number from 1 to 99. This gives a gumba 19/99, about 19%,
            // money about 40% plus about 25% more from the final branch, and heath about 16%.
            if (random.Next(1,100)<20)
            {
                newNPC = NPCList.GetNPC(NPCType.GUMBA, Position, level);
            }
            else if (random.Next(1, 100) < 50)
            {
                newNPC = NPCList.GetNPC(NPCType.MONEY, Position, level);
            }
            else if (random.Next(1, 100) < 40)
            {
                newNPC = NPCList.GetNPC(NPCType.HEATH, Position, level); 
            }
            else
            {
                newNPC = NPCList.GetNPC(NPCType.MONEY, Position, level);
            }
            newNPC.isActive = false;
            createdNPC = newNPC;
        }
        public void moveCreatedNPC()
        {
            if (!npcIsCreated)
            {
                createdNPC.Position += new Vector2f(0, -1);
                // Activates once the NPC's bottom edge is above the block's top edge.
                if (createdNPC.Position.Y+createdNPC.sizeRect.Y < Position.Y)
                {
                    npcIsCreated = true;
                    createdNPC.isActive = true;
                }
            }
        }
        public override void Update()
        {
            if (!isSet)
                if (level.player != null && !isSet)
                {
                    NPC player = level.player;
                    int level_PlayerX = (int)(player.Position.X / SIZE);
                    int level_PlayerY = (int)(player.Position.Y / SIZE);
                    int level_LuckX = (int)(Position.X / SIZE);
                    int level_LuckY = (int)(Position.Y / SIZE);
                    // Matches on grid cells from Position alone: the player must be in the same
                    // column, one row lower, with a negative (upward) Y velocity.
                    if (level_PlayerX == level_LuckX && level_PlayerY == level_LuckY+1 && player.velocity.Y<0)
                    {
                        rect.Texture = Content.Tile_UnLuck;
                        LuckNPC();
                        isSet = true;
                    }

                }
            if (isSet)
                moveCreatedNPC();
        }
    }
}
