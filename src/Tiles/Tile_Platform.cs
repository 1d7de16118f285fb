/*
 * Slides a horizontal run of platform tiles one cell at a time, and gives each tile the end or
 * middle cell of its sheet according to its neighbours. Each tile counts its timer down in Update.
 * At zero, only the leftmost tile of a run moves it: it resets the run's timers, and it flips the
 * run's direction when the cell ahead is not AIR.
 */
using SFML.Graphics;
using System.Collections.Generic;

namespace Mario.Tiles
{
    class Tile_Platform : Tile
    {
        public bool isRight = false;
        public int timer;
        /// <summary>
        /// Frames between steps: MovePlatform resets the run's timers to this, and Update calls
        /// MovePlatform again when the timer reaches 0.
        /// </summary>
        public int time = 30;
        public Tile_Platform(Level level) : base(Content.TileList_Platform, Color.White, TileType.PLATFORM, level)
        {
            rect.TextureRect = new IntRect(0, 14, 14, 14);
            timer = time;
        }
        public void SetTileRectPlatform()
        {

            // With PLATFORM on neither side, no branch matches and the tile keeps the cell it had
            // before.
            int tileX = (int)(Position.X / SIZE);
            int tileY = (int)(Position.Y / SIZE);
            if (GetType(tileX - 1, tileY) == TileType.PLATFORM
               && GetType(tileX + 1, tileY) == TileType.PLATFORM)
            {
                rect.TextureRect = new IntRect(0, 14, 14, 14);
            }
            else if (GetType(tileX - 1, tileY) != TileType.PLATFORM
                 && GetType(tileX + 1, tileY) == TileType.PLATFORM)
            {
                rect.TextureRect = new IntRect(0, 0, 14, 14);
            }
            else if (GetType(tileX - 1, tileY) == TileType.PLATFORM
                 && GetType(tileX + 1, tileY) != TileType.PLATFORM)
            {
                rect.TextureRect = new IntRect(14, 0, 14, 14);
            }
        }
        public void MovePlatform()
        {
            int tileX = (int)(Position.X / SIZE);
            int tileY = (int)(Position.Y / SIZE);

            // Only the leftmost tile of a run goes on from here; a lone tile with no PLATFORM to
            // its right never moves.
            if (GetType(tileX + 1, tileY) == TileType.PLATFORM
                 && GetType(tileX - 1, tileY) != TileType.PLATFORM
                )
            {
                List<Tile> listPlatform = new List<Tile>();
                // Example: a run at 3..5 in a row with blocks at 0 and 9 first moves left to 1..3
                // and turns against 0. It then steps right, adding 4 and clearing 1, and so on
                // until 6..8, where it turns against 9.
                for (int i = tileX; GetType(i, tileY) == TileType.PLATFORM; i++)
                {
                    listPlatform.Add(level.tile[i, tileY]);
                    Tile_Platform tilePlatform = (Tile_Platform)(level.tile[i, tileY]);
                    tilePlatform.timer = time;
                }
                if (isRight)
                {

                    int moveLastTileX = (int)(listPlatform[listPlatform.Count-1].Position.X/SIZE);
                    int moveLastTileY = tileY;

                    int moveFirstTileX = (int)(listPlatform[0].Position.X/SIZE);
                    int moveFirstTileY = tileY;

                    bool checkPos = GetType(moveLastTileX + 1, moveLastTileY) == TileType.AIR;
                    bool isMove = false;
                    // The run steps, adding the cell ahead and clearing its first cell, only when
                    // that cell is AIR and inside the level width.
                    if (moveLastTileX + 1 < level.sizeX)
                    {
                        if (checkPos)
                            isMove = true;
                        if(checkPos)
                            level.SetTileType(moveLastTileX+1,moveLastTileY, TileType.PLATFORM);
                    }
                    if(!checkPos)
                        isRight = !isRight;

                    if (isMove)
                        level.SetTileType(moveFirstTileX, moveFirstTileY, TileType.AIR);
                }
                else
                {
                    // When moving left, moveLastTileX is the leftmost, leading cell and
                    // moveFirstTileX is the trailing rightmost one.
                    int moveLastTileX = (int)(listPlatform[0].Position.X / SIZE);
                    int moveLastTileY = tileY;

                    int moveFirstTileX = (int)(listPlatform[listPlatform.Count - 1].Position.X / SIZE);
                    int moveFirstTileY = tileY;

                    bool checkPos = GetType(moveLastTileX - 1, moveLastTileY) == TileType.AIR;
                    if (checkPos)
                        level.SetTileType(moveFirstTileX, moveFirstTileY, TileType.AIR);
                    if(moveLastTileX-1>=0)
                       if (checkPos)
                            level.SetTileType(moveLastTileX-1,moveLastTileY, TileType.PLATFORM);
                    if (!checkPos)
                        isRight = !isRight;
                }
                // Keeps the whole run on one direction, whichever of these tiles leads next time.
                foreach (var item in listPlatform)
                {
                    Tile_Platform tilePlatform = (Tile_Platform)item;
                    tilePlatform.isRight = isRight;
                }
            }
        }
        public void ChangeMove()
        {

        }
        public override void Update()
        {
            // Clamped at 0, so tiles other than the leftmost call MovePlatform every frame, to no
            // effect.
            timer--;
            if (timer < 0)
                timer = 0;
            if (timer == 0)
            {
                MovePlatform();
            }
            SetTileRectPlatform();
        }
    }
}
